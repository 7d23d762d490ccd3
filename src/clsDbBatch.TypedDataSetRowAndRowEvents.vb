Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbBatch

    Partial Friend Class clsDrBatch
        Inherits DataRow

        ''' <summary>
        ''' The typed table this row belongs to. Every accessor below uses this table's column
        ''' objects as indexer keys, so this field must be set before any property is read or
        ''' written.
        ''' </summary>
        Private m_dtBatch As clsDbBatch.clsDtBatch

        Public Property Discounts() As Decimal
            Get
                ' A DBNull value in this column makes CType throw InvalidCastException, and this
                ' getter passes that exception to the caller unchanged. The same holds for the
                ' other Decimal getters.
                Return CType(Me(Me.m_dtBatch.DiscountsColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                ' Writing through the DataRow indexer lets the owning DataTable convert and
                ' validate the value against the column's type. It also raises the table's
                ' column-change and row-change events.
                Me(Me.m_dtBatch.DiscountsColumn) = value
            End Set
        End Property

        Public Property CostOfGoods() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.CostOfGoodsColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.CostOfGoodsColumn) = value
            End Set
        End Property

        Public Property LayawayPaid() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.LayawayPaidColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.LayawayPaidColumn) = value
            End Set
        End Property

        Public Property LayawayClosed() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.LayawayClosedColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.LayawayClosedColumn) = value
            End Set
        End Property

        Public Property Shipping() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.ShippingColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.ShippingColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The only member here with a null check and a null setter, so the DBNull case is handled
        ''' here rather than left to the cast.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                ' Reading a DBNull cell makes the Byte() cast throw InvalidCastException. That
                ' exception is rewrapped as StrongTypingException, with the original kept as the
                ' inner exception. Callers should test IsDBTimeStampNull first to avoid the throw.
                Try
                    Return CType(Me(Me.m_dtBatch.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtBatch.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            ' Checks the cell directly with DataRow.IsNull, so unlike the getter above it never
            ' throws on DBNull.
            Return Me.IsNull(Me.m_dtBatch.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' Stores DBNull rather than Nothing, so that IsDBTimeStampNull reports True
            ' afterwards.
            Me(Me.m_dtBatch.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property TenderRoundingError() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.TenderRoundingErrorColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.TenderRoundingErrorColumn) = value
            End Set
        End Property

        Public Property DebitSurcharge() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.DebitSurchargeColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.DebitSurchargeColumn) = value
            End Set
        End Property

        Public Property CashBackSurcharge() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.CashBackSurchargeColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.CashBackSurchargeColumn) = value
            End Set
        End Property

        Public Property Vouchers() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.VouchersColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.VouchersColumn) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries one typed row and the DataRowAction that happened to it. It is the argument type of
    ''' the BatchRowChangeEventHandler delegate declared at the end of clsDsBatch.
    ''' </summary>
    Friend Class clsDtBatchRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrBatch
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrBatch, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrBatch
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
''' A DataSet built around one table named "Batch", whose typed wrapper is cached in dtBatch. It
''' rebuilds that cache after construction, cloning, deserialization and XML reads, and whenever a
''' table or relation is removed.
''' </summary>
Friend Class clsDsBatch
    Inherits DataSet

    ''' <summary>
    ''' Cached typed reference to the "Batch" table in Tables. InitVars must refresh it after
    ''' anything that replaces or removes tables, or Batch will return a stale or detached table.
    ''' </summary>
    Private dtBatch As clsDbBatch.clsDtBatch

    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode property, with IncludeSchema as its
    ''' default.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket the schema setup so it counts as initialization, not as
        ' ordinary edits.
        Me.BeginInit()
        Me.InitClass()
        ' The handler is attached only after InitClass has added the table, so the initial Add
        ' does not reach SchemaChanged. SchemaChanged ignores adds anyway.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        ' Passing False tells the base class not to build the schema itself. The code below
        ' restores it from the serialized info.
        MyBase.New(info, context, False)
        ' In binary form the base constructor has already restored the tables. InitVars(False)
        ' only rebinds dtBatch and does not reinitialise the table.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In XML form the schema travels as a string stored under "XmlSchema".
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            ' The "Batch" table is wrapped in clsDtBatch before the merge, so the merge fills the
            ' typed table instead of adding a plain DataTable. Any other tables in the schema are
            ' still added, because MissingSchemaAction.Add is used.
            If (Not (ds.Tables("Batch")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbBatch.clsDtBatch(ds.Tables("Batch")))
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
            ' When the schema is excluded, it is read straight into this instance, whose typed
            ' table already exists from construction.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema is in place, so the values land in the correct
        ' columns.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <Global.System.ComponentModel.Browsable(False), _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Batch() As clsDbBatch.clsDtBatch
        Get
            ' Returns the cached field, not a lookup, so it is Nothing whenever no typed "Batch"
            ' table was found by the last InitVars.
            Return Me.dtBatch
        End Get
    End Property

    <Global.System.ComponentModel.BrowsableAttribute(True), _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(value As SchemaSerializationMode)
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
        ' The base clone copies the schema into a new clsDsBatch. InitVars then points the clone's
        ' dtBatch at its own table instead of leaving it unset.
        Dim cln As clsDsBatch = CType(MyBase.Clone, clsDsBatch)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps designer code generation from writing the tables out. The schema
        ' is rebuilt by InitClass instead.
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        ' Reset clears existing tables, so dtBatch is stale until InitVars runs at the end of this
        ' branch.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("Batch")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbBatch.clsDtBatch(ds.Tables("Batch")))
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
            ' Without an inline schema, ReadXml fills the typed table that already exists.
            ' InitVars then refreshes the cached reference.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        ' The schema is written to memory and rewound to position 0. Without the rewind,
        ' XmlSchema.Read would start at the end of the stream and find nothing.
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        ' Rebinds the field and also initialises the typed table.
        Me.InitVars(True)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' If no "Batch" table exists, the lookup yields Nothing and dtBatch becomes Nothing. If a
        ' plain DataTable has that name, the cast throws InvalidCastException.
        Me.dtBatch = CType(MyBase.Tables("Batch"), clsDbBatch.clsDtBatch)
        If (initTable = True) Then
            If (Not (Me.dtBatch) Is Nothing) Then
                Me.dtBatch.InitVars()
            End If
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' Sets the schema identity that GetTypedDataSetSchema and the XML methods rely on, then
        ' creates and registers the single typed table.
        Me.DataSetName = "Batch"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Batch.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtBatch = New clsDbBatch.clsDtBatch
        MyBase.Tables.Add(Me.dtBatch)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeBatch() As Boolean
        ' Keeps the Batch property out of designer serialization, like ShouldSerializeTables.
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger a rebind, because removing "Batch" would otherwise leave dtBatch
        ' pointing at a detached table. Adds are ignored.
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsBatch = New clsDsBatch
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                ' Each existing schema in the target namespace is serialized in turn and compared
                ' with this DataSet's schema.
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                    ' The second buffer is truncated before each candidate is written, so leftover
                    ' bytes from an earlier candidate cannot affect the length test.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Schemas of different lengths cannot match, so the byte-by-byte pass only
                    ' runs when the lengths are equal.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        ' Both streams advance one byte per iteration. The loop stops at the end
                        ' of s1 or at the first differing byte. For two 500-byte schemas that
                        ' differ at byte 10, s1.Position ends at 10, which is not 500, so there is
                        ' no match.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                        Loop
                        If (s1.Position = s1.Length) Then
                            ' An identical schema is already present, so the type is returned
                            ' without adding a duplicate.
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
        ' Reached when the namespace is absent or no existing schema matched byte for byte.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Handler signature for row-change events that pass clsDtBatchRowChangeEventArgs.
    ''' </summary>
    Public Delegate Sub BatchRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbBatch.clsDtBatchRowChangeEventArgs)
End Class
