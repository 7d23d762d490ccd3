' Defines a strongly typed signature-capture table, its row class and its row-change event
' arguments, plus a DataSet that hosts one such table. The table builds seven columns, caches
' their DataColumn objects in fields, and creates its rows through NewRowFromBuilder so rows made
' by NewRow are clsDrSignatureCapture and its casts hold. Each overridden row-event hook runs the
' base DataTable behaviour first and then re-raises the change as a typed event carrying the typed
' row and action. The DataSet returns its table from a cached field, so InitVars has to run again
' after any step that can replace or remove that table, such as Clone, schema reads, merges or
' removal from Tables.
Partial Friend NotInheritable Class clsDbSignatureCapture
    Partial Friend Class clsDtSignatureCapture
        Inherits TypedTableBase(Of clsDrSignatureCapture)

        ''' <summary>
        ''' Cached column objects. InitClass sets them when it creates the columns, and InitVars
        ''' sets them when the columns already exist, as on a clone. They are what the row
        ''' properties read through.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcTenderEntryID As DataColumn
        Private m_dcScaleWidth As DataColumn
        Private m_dcScaleHeight As DataColumn
        Private m_dcSignature As DataColumn
        Private m_dcDBTimeStamp As DataColumn


        ''' <summary>
        ''' Looks up by position in Rows. An out-of-range index fails in the Rows lookup before the
        ''' cast is reached.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrSignatureCapture
            Get
                Return CType(Me.Rows(index), clsDrSignatureCapture)
            End Get
        End Property

        ''' <summary>
        ''' Raised by the OnRow* overrides below, after the base DataTable has handled the change.
        ''' Listeners receive the row already cast to clsDrSignatureCapture.
        ''' </summary>
        Public Event SignatureCaptureRowChanging As SignatureCaptureRowChangeEventHandler

        Public Event SignatureCaptureRowChanged As SignatureCaptureRowChangeEventHandler

        Public Event SignatureCaptureRowDeleting As SignatureCaptureRowChangeEventHandler

        Public Event SignatureCaptureRowDeleted As SignatureCaptureRowChangeEventHandler

        ''' <summary>
        ''' The row must be detached and created by this table, through NewRow or
        ''' NewSignatureCaptureRow. Adding it fires the changing and changed events.
        ''' </summary>
        Public Overloads Sub AddSignatureCaptureRow(ByVal row As clsDrSignatureCapture)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Values are positional in column order: ID, StoreID, TenderEntryID, ScaleWidth,
        ''' ScaleHeight, Signature. The six-item array leaves the seventh column, DBTimeStamp, at
        ''' its DBNull default. For example, (1, 5, 42, 300, 100, s) yields a row whose
        ''' IsDBTimeStampNull returns True.
        ''' </summary>
        Public Overloads Function AddSignatureCaptureRow(ByVal ID As Integer, ByVal StoreID As Integer, ByVal TenderEntryID As Integer, ByVal ScaleWidth As Integer, ByVal ScaleHeight As Integer, ByVal Signature As String) As clsDrSignatureCapture

            Dim rowclsDrSignatureCapture As clsDrSignatureCapture = CType(Me.NewRow, clsDrSignatureCapture)
            Dim columnValuesArray() As Object = New Object() {ID, StoreID, TenderEntryID, ScaleWidth, ScaleHeight, Signature}
            rowclsDrSignatureCapture.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrSignatureCapture)

            Return rowclsDrSignatureCapture

        End Function

        ''' <summary>
        ''' MyBase.Clone builds the copy through CreateInstance, so the copy's column fields start
        ''' unset. InitVars rebinds them to the copy's own columns; without it, the copy's rows
        ''' would read through Nothing fields.
        ''' </summary>
        Public Overrides Function Clone() As DataTable

            Dim cln As clsDtSignatureCapture = CType(MyBase.Clone, clsDtSignatureCapture)
            cln.InitVars()
            Return cln

        End Function

        ''' <summary>
        ''' The base class uses this to create new instances during Clone, so copies keep this typed
        ''' class rather than becoming a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtSignatureCapture
        End Function


        ''' <summary>
        ''' Binds by column name. A name that is absent yields Nothing rather than an error. It is
        ''' Friend so the owning DataSet can rebind after it reads a schema or clones.
        ''' </summary>
        Friend Sub InitVars()

            m_dcID = Me.Columns("ID")
            m_dcStoreID = Me.Columns("StoreID")
            m_dcTenderEntryID = Me.Columns("TenderEntryID")
            m_dcScaleWidth = Me.Columns("ScaleWidth")
            m_dcScaleHeight = Me.Columns("ScaleHeight")
            m_dcSignature = Me.Columns("Signature")
            m_dcDBTimeStamp = Me.Columns("DBTimeStamp")

        End Sub

        ''' <summary>
        ''' Creation order fixes the ItemArray positions that AddSignatureCaptureRow relies on.
        ''' DBTimeStamp is the only column that accepts DBNull, which is why the six-value overload
        ''' can leave it out.
        ''' </summary>
        Private Sub InitClass()

            m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
            m_dcID.AllowDBNull = False
            Me.Columns.Add(m_dcID)
            m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, MappingType.Element)
            m_dcStoreID.AllowDBNull = False
            Me.Columns.Add(m_dcStoreID)
            m_dcTenderEntryID = New DataColumn("TenderEntryID", GetType(Integer), Nothing, MappingType.Element)
            m_dcTenderEntryID.AllowDBNull = False
            Me.Columns.Add(m_dcTenderEntryID)
            m_dcScaleWidth = New DataColumn("ScaleWidth", GetType(Integer), Nothing, MappingType.Element)
            m_dcScaleWidth.AllowDBNull = False
            Me.Columns.Add(m_dcScaleWidth)
            m_dcScaleHeight = New DataColumn("ScaleHeight", GetType(Integer), Nothing, MappingType.Element)
            m_dcScaleHeight.AllowDBNull = False
            Me.Columns.Add(m_dcScaleHeight)
            m_dcSignature = New DataColumn("Signature", GetType(System.String), Nothing, MappingType.Element)
            m_dcSignature.AllowDBNull = False
            Me.Columns.Add(m_dcSignature)
            m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, MappingType.Element)
            m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(m_dcDBTimeStamp)

        End Sub

        ''' <summary>
        ''' The returned row is detached and not yet in Rows. Fill ID through Signature before
        ''' adding it, because adding a row that still holds DBNull in a non-null column raises
        ''' NoNullAllowedException.
        ''' </summary>
        Public Function NewSignatureCaptureRow() As clsDrSignatureCapture
            Return CType(Me.NewRow, clsDrSignatureCapture)
        End Function

        ''' <summary>
        ''' Base NewRow calls this. It is what makes every row built here a clsDrSignatureCapture,
        ''' which the casts in Item and in the event hooks depend on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrSignatureCapture(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which row type to use when it builds arrays of rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrSignatureCapture)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)

            ' The base call comes first, so untyped RowChanged handlers run before the typed
            ' event. The Nothing check on the backing field skips building event args when nobody
            ' has subscribed.
            MyBase.OnRowChanged(e)
            If (Not (SignatureCaptureRowChangedEvent) Is Nothing) Then
                RaiseEvent SignatureCaptureRowChanged(Me, New clsDtSignatureCaptureRowChangeEventArgs(CType(e.Row, clsDrSignatureCapture), e.Action))
            End If

        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            ' Changing fires before the change is applied, so handlers see the row's state as it
            ' was before the edit.
            MyBase.OnRowChanging(e)
            If (Not (SignatureCaptureRowChangingEvent) Is Nothing) Then
                RaiseEvent SignatureCaptureRowChanging(Me, New clsDtSignatureCaptureRowChangeEventArgs(CType(e.Row, clsDrSignatureCapture), e.Action))
            End If

        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            ' Same pattern as OnRowChanged: base handling first, then the typed event, but only
            ' when there are subscribers.
            MyBase.OnRowDeleted(e)
            If (Not (SignatureCaptureRowDeletedEvent) Is Nothing) Then
                RaiseEvent SignatureCaptureRowDeleted(Me, New clsDtSignatureCaptureRowChangeEventArgs(CType(e.Row, clsDrSignatureCapture), e.Action))
            End If

        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            ' Fires while the row is still readable, before it is marked deleted.
            MyBase.OnRowDeleting(e)

            If (Not (SignatureCaptureRowDeletingEvent) Is Nothing) Then
                RaiseEvent SignatureCaptureRowDeleting(Me, New clsDtSignatureCaptureRowChangeEventArgs(CType(e.Row, clsDrSignatureCapture), e.Action))
            End If

        End Sub

        Public Sub RemoveSignatureCaptureRow(ByVal row As clsDrSignatureCapture)
            ' Rows.Remove takes the row out entirely instead of leaving it in a Deleted state.
            ' Nothing remains for a later database update to act on.
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature that handlers of the four typed row events must match.
        ''' </summary>
        Public Delegate Sub SignatureCaptureRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtSignatureCaptureRowChangeEventArgs)

    End Class


    ''' <summary>
    ''' Typed row. Each property reads or writes its column through the column objects cached on the
    ''' owning table.
    ''' </summary>
    Friend Class clsDrSignatureCapture
        Inherits DataRow

        ''' <summary>
        ''' Owning table, captured once in the constructor so that property access skips a cast on
        ''' each call.
        ''' </summary>
        Private m_dtSignatureCapture As clsDtSignatureCapture

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)

            ' Me.Table is the table whose NewRowFromBuilder built this row. The cast throws if the
            ' builder belongs to a different table type.
            Me.m_dtSignatureCapture = CType(Me.Table, clsDtSignatureCapture)

        End Sub


        ''' <summary>
        ''' A freshly created row holds DBNull here until it is set. Reading it before then fails in
        ''' the Integer conversion with InvalidCastException. The same holds for the other Integer
        ''' properties.
        ''' </summary>
        Public Property ID() As Integer
            Get

                Return CType(Me(Me.m_dtSignatureCapture.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSignatureCapture.IDColumn) = Value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtSignatureCapture.StoreIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSignatureCapture.StoreIDColumn) = Value
            End Set
        End Property

        Public Property TenderEntryID() As Integer
            Get
                Return CType(Me(Me.m_dtSignatureCapture.TenderEntryIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSignatureCapture.TenderEntryIDColumn) = Value
            End Set
        End Property

        Public Property ScaleWidth() As Integer
            Get
                Return CType(Me(Me.m_dtSignatureCapture.ScaleWidthColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSignatureCapture.ScaleWidthColumn) = Value
            End Set
        End Property

        Public Property ScaleHeight() As Integer
            Get
                Return CType(Me(Me.m_dtSignatureCapture.ScaleHeightColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSignatureCapture.ScaleHeightColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Also DBNull on a new row until assigned. The column rejects DBNull once the row is added
        ''' to a table.
        ''' </summary>
        Public Property Signature() As String
            Get
                Return CType(Me(Me.m_dtSignatureCapture.SignatureColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtSignatureCapture.SignatureColumn) = Value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                ' DBTimeStamp is the only column that accepts DBNull. A failed cast is rethrown as
                ' StrongTypingException with the cast error kept as the inner exception.
                Try
                    Return CType(Me(Me.m_dtSignatureCapture.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try

            End Get
            Set(ByVal Value As Byte())
                Me(Me.m_dtSignatureCapture.DBTimeStampColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Call this before reading DBTimeStamp to avoid the StrongTypingException.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtSignatureCapture.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' Stores DBNull directly, since assigning Nothing through the typed property is a
            ' separate path.
            Me(Me.m_dtSignatureCapture.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Immutable pair of a row and an action, built fresh for each typed event the table raises.
    ''' </summary>
    Friend Class clsDtSignatureCaptureRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrSignatureCapture
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrSignatureCapture, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrSignatureCapture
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
''' DataSet wrapper holding a single SignatureCapture table, keeping its typed reference in step
''' with the Tables collection through construction, cloning, XML reading and serialization.
''' </summary>
Friend Class clsDsSignatureCapture
    Inherits DataSet


    ''' <summary>
    ''' Returned by the SignatureCapture property. It goes stale if the table in Tables is replaced,
    ''' which is why InitVars is called after each such step.
    ''' </summary>
    Private dtSignatureCapture As clsDbSignatureCapture.clsDtSignatureCapture

    ''' <summary>
    ''' Held in a private field, so Clone copies it explicitly.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema


    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket the schema setup. The handlers are attached after
        ' InitClass, and SchemaChanged reacts only to removals in any case.
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Passing False keeps the base class from building the schema, so this constructor decides
        ' how to restore it.
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' Binary path: the base has already restored the tables, so only the DataSet field is
            ' rebound, without refreshing the table's column fields.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' XML path: the schema travels as a string stored under the "XmlSchema" entry.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' IncludeSchema: the schema is parsed into a plain DataSet first, the typed table is built
        ' from its table, and the DataSet-level settings are copied across.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("SignatureCapture")) Is Nothing) Then
                Me.Tables.Add(New clsDbSignatureCapture.clsDtSignatureCapture(ds.Tables("SignatureCapture")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add brings in any other tables or relations from the read schema
            ' that are not already present.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Otherwise the schema is read straight into this instance.
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema is in place, because the data is read into the
        ' existing tables.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub


    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property SignatureCapture() As clsDbSignatureCapture.clsDtSignatureCapture
        Get
            ' Can be Nothing if the table was removed or a read schema lacked it.
            Return Me.dtSignatureCapture
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(True), _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            ' Overridable so a designer can see and set the mode. Clone carries it over to the
            ' copy.
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization. It returns the same base
    ''' collection.
    ''' </summary>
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
        ' Hook the base DataSet calls when it needs the typed schema built. It repeats the
        ' constructor's setup without attaching the handlers.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As System.Data.DataSet
        ' The base clone copies the schema into a new instance of this class. InitVars then points
        ' the copy's field, and the copy's table column fields, at its own table.
        Dim cln As clsDsSignatureCapture = CType(MyBase.Clone, clsDsSignatureCapture)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' False, together with the Relations override below, stops designer serialization of these
        ' collections, since InitClass rebuilds them.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        ' Reset clears the existing tables first. Otherwise, adding a second table named
        ' SignatureCapture would throw DuplicateNameException.
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("SignatureCapture")) Is Nothing) Then
                Me.Tables.Add(New clsDbSignatureCapture.clsDtSignatureCapture(ds.Tables("SignatureCapture")))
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
            ' Without an included schema, data is read into the current tables, and then the
            ' cached references are rebound.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' The schema is written into memory and parsed back to produce an XmlSchema object.
        Dim stream As New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinding is required: the writer leaves the position at the end, and the reader would
        ' otherwise see no content.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        ' The default form also refreshes the table's column fields.
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Looks up by name, giving Nothing if the table is absent. The cast throws if a plain
        ' DataTable with that name is present.
        Me.dtSignatureCapture = CType(MyBase.Tables("SignatureCapture"), clsDbSignatureCapture.clsDtSignatureCapture)
        If (initTable = True) Then
            If (Not (Me.dtSignatureCapture) Is Nothing) Then
                Me.dtSignatureCapture.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' These values set the element name, prefix and namespace written in this DataSet's XML
        ' and schema.
        Me.DataSetName = "SignatureCapture"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/SignatureCapture.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        ' The field is assigned before Add, so SignatureCapture is usable as soon as construction
        ' ends.
        Me.dtSignatureCapture = New clsDbSignatureCapture.clsDtSignatureCapture()
        Me.Tables.Add(Me.dtSignatureCapture)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeSignatureCapture() As Boolean
        ' Keeps designers from serializing the table property itself.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger a rebind. After the table is removed, InitVars finds nothing and
        ' sets the field to Nothing, so the property does not return a detached table.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New clsDsSignatureCapture()
        Dim type As New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
        Dim any As New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Comparison happens only when xs already holds schemas for this namespace; otherwise the
        ' schema is added directly.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As New System.IO.MemoryStream()
            Dim s2 As New System.IO.MemoryStream()
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    ' s2 is emptied for each candidate so that one stream serves every comparison.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Lengths are compared first. For example, a 2048-byte schema is compared byte
                    ' by byte only against 2048-byte candidates.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' ReadByte advances both streams on every test. A mismatch at byte 100
                        ' stops the loop with s1 at position 101, short of its length, so no match
                        ' is reported.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        ' Reaching the end of s1 means every byte matched, so the existing schema
                        ' is reused and nothing is added.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' Runs on the early return as well, so both streams are closed either way.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when the namespace was absent or no identical schema was found.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Same shape as the table's own delegate. It takes the nested event-args type.
    ''' </summary>
    Public Delegate Sub SignatureCaptureRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbSignatureCapture.clsDtSignatureCaptureRowChangeEventArgs)

End Class
