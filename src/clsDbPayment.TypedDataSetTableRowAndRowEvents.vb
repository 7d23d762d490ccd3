' Defines a typed ADO.NET DataSet for one Payment table, with a nested table class that declares
' nine typed columns, a row class that exposes them as strongly typed properties, and an
' event-args class that carries a row and its action to typed change handlers. clsDsPayment owns
' the table, adds it to Tables under the name "Payment" and caches it in dtPayment. That cache,
' and the table's column fields, are refreshed through InitVars after deserialization, cloning,
' XML reading and table removal. When restoring data with an included schema, a plain DataSet is
' read first, its Payment table is wrapped in the typed class, dataset-level settings are copied,
' and the data is merged in.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbPayment
    Partial Friend Class clsDtPayment
        Inherits TypedTableBase(Of clsDbPayment.clsDrPayment)

        ''' <summary>
        ''' Each column field is set either by InitClass, which creates the column, or by InitVars,
        ''' which finds an existing one by name; the row properties reach their values through these
        ''' fields.
        ''' </summary>
        Private m_dcID As DataColumn

        Private m_dcBatchNumber As DataColumn

        Private m_dcCashierID As DataColumn

        Private m_dcStoreID As DataColumn

        Private m_dcCustomerID As DataColumn

        Private m_dcTime As DataColumn

        Private m_dcAmount As DataColumn

        Private m_dcComment As DataColumn

        Private m_dcDBTimeStamp As DataColumn

        ''' <summary>
        ''' These four typed events are raised by the OnRow overrides below, each after the matching
        ''' base event, with the base arguments rewrapped as clsDtPaymentRowChangeEventArgs.
        ''' </summary>
        Friend Event PaymentRowChanging As PaymentRowChangeEventHandler

        Friend Event PaymentRowChanged As PaymentRowChangeEventHandler

        Friend Event PaymentRowDeleting As PaymentRowChangeEventHandler

        Friend Event PaymentRowDeleted As PaymentRowChangeEventHandler

        Friend Sub InitVars()
            ' The string indexer returns Nothing for a name the collection lacks, so a schema
            ' without one of these columns leaves that field Nothing instead of throwing here.
            m_dcID = MyBase.Columns("ID")
            m_dcBatchNumber = MyBase.Columns("BatchNumber")
            m_dcCashierID = MyBase.Columns("CashierID")
            m_dcStoreID = MyBase.Columns("StoreID")
            m_dcCustomerID = MyBase.Columns("CustomerID")
            m_dcTime = MyBase.Columns("Time")
            m_dcAmount = MyBase.Columns("Amount")
            m_dcComment = MyBase.Columns("Comment")
            m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' Builds all nine columns in a fixed order, which fixes their ordinals, each mapped as an
        ''' XML element; every column except DBTimeStamp has AllowDBNull False, so adding a row that
        ''' leaves any of them as DBNull is rejected by the table.
        ''' </summary>
        Private Sub InitClass()
            m_dcID = New DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcID.AllowDBNull = False
            MyBase.Columns.Add(m_dcID)
            m_dcBatchNumber = New DataColumn("BatchNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcBatchNumber.AllowDBNull = False
            MyBase.Columns.Add(m_dcBatchNumber)
            m_dcCashierID = New DataColumn("CashierID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcCashierID.AllowDBNull = False
            MyBase.Columns.Add(m_dcCashierID)
            m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(m_dcStoreID)
            m_dcCustomerID = New DataColumn("CustomerID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcCustomerID.AllowDBNull = False
            MyBase.Columns.Add(m_dcCustomerID)
            m_dcTime = New DataColumn("Time", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            m_dcTime.AllowDBNull = False
            MyBase.Columns.Add(m_dcTime)
            m_dcAmount = New DataColumn("Amount", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            m_dcAmount.AllowDBNull = False
            MyBase.Columns.Add(m_dcAmount)
            m_dcComment = New DataColumn("Comment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            m_dcComment.AllowDBNull = False
            MyBase.Columns.Add(m_dcComment)
            ' DBTimeStamp is the only nullable column, which is why only it has IsDBTimeStampNull
            ' and SetDBTimeStampNull on the row class.
            m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(m_dcDBTimeStamp)
        End Sub

        Public Function NewPaymentRow() As clsDrPayment
            ' NewRow goes through NewRowFromBuilder, so the cast always succeeds; the returned row
            ' stays detached until it is added to Rows.
            Return CType(Me.NewRow, clsDrPayment)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' The base table calls this whenever it materializes a row, so every row in this table
            ' is a clsDrPayment and the casts in the event overrides hold.
            Return New clsDrPayment(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPayment)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            ' The base call comes first, so untyped RowChanged handlers run before typed
            ' PaymentRowChanged handlers.
            MyBase.OnRowChanged(e)
            RaiseEvent PaymentRowChanged(Me, New clsDtPaymentRowChangeEventArgs(CType(e.Row, clsDrPayment), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            ' Runs before the change is applied, so a handler of either event still sees the row's
            ' old state here.
            MyBase.OnRowChanging(e)
            RaiseEvent PaymentRowChanging(Me, New clsDtPaymentRowChangeEventArgs(CType(e.Row, clsDrPayment), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent PaymentRowDeleted(Me, New clsDtPaymentRowChangeEventArgs(CType(e.Row, clsDrPayment), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent PaymentRowDeleting(Me, New clsDtPaymentRowChangeEventArgs(CType(e.Row, clsDrPayment), e.Action))
        End Sub

        Public Sub RemovePaymentRow(ByVal row As clsDrPayment)
            ' Rows.Remove detaches the row at once instead of marking it Deleted, so no pending
            ' deletion is left for a later update.
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub PaymentRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPaymentRowChangeEventArgs)

    End Class

    Friend Class clsDrPayment
        Inherits DataRow

        Private m_dtPayment As clsDtPayment

        ''' <summary>
        ''' Rows are only built through NewRowFromBuilder, so Me.Table is always the typed table and
        ''' the cast cached in m_dtPayment holds.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtPayment = CType(Me.Table, clsDtPayment)
        End Sub

        Public Property ID() As Integer
            Get
                ' A freshly created row holds DBNull in this column until it is set, and casting
                ' DBNull to Integer throws InvalidCastException, which this getter does not catch.
                Return CType(Me(Me.m_dtPayment.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPayment.IDColumn) = value
            End Set
        End Property

        Public Property BatchNumber() As Integer
            Get
                Return CType(Me(Me.m_dtPayment.BatchNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPayment.BatchNumberColumn) = value
            End Set
        End Property

        Public Property CashierID() As Integer
            Get
                Return CType(Me(Me.m_dtPayment.CashierIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPayment.CashierIDColumn) = value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtPayment.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPayment.StoreIDColumn) = value
            End Set
        End Property

        Public Property CustomerID() As Integer
            Get
                Return CType(Me(Me.m_dtPayment.CustomerIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPayment.CustomerIDColumn) = value
            End Set
        End Property

        Public Property Time() As Date
            Get
                Return CType(Me(Me.m_dtPayment.TimeColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtPayment.TimeColumn) = value
            End Set
        End Property

        Public Property Amount() As Decimal
            Get
                Return CType(Me(Me.m_dtPayment.AmountColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtPayment.AmountColumn) = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return CType(Me(Me.m_dtPayment.CommentColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtPayment.CommentColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other properties, this getter turns the InvalidCastException raised by a
        ''' DBNull value into a StrongTypingException with the original as inner exception; callers
        ''' should test IsDBTimeStampNull first.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtPayment.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtPayment.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtPayment.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' Stores DBNull rather than Nothing, so IsDBTimeStampNull reports True afterwards.
            Me(Me.m_dtPayment.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Holds the row and action captured when the event was raised; both are fixed at construction
    ''' and only readable afterwards.
    ''' </summary>
    Friend Class clsDtPaymentRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrPayment

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrPayment, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrPayment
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

Friend Class clsDsPayment
    Inherits DataSet

    Private dtPayment As clsDbPayment.clsDtPayment

    ''' <summary>
    ''' Backs the overridden SchemaSerializationMode property, which the base class reads when
    ''' serializing; it starts as IncludeSchema.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' Schema building is wrapped in BeginInit/EndInit, and SchemaChanged is attached only
        ' after InitClass has added the Payment table.
        BeginInit()
        InitClass()
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Passing False keeps the base from building the schema itself; in the binary case the
        ' base has already restored the tables, so InitVars(False) only picks up the table
        ' reference without rebinding its columns.
        MyBase.New(info, context, False)
        If (IsBinarySerialized(info, context) = True) Then
            InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The XmlSchema entry holds the schema text used by both branches below.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            ' If the schema has no Payment table, nothing is added here and dtPayment ends up
            ' Nothing after InitVars.
            If (Not (ds.Tables("Payment")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbPayment.clsDtPayment(ds.Tables("Payment")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' With preserveChanges False and MissingSchemaAction.Add, anything in the temporary
            ' set that this set lacks is added to it.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' When the schema was excluded, the schema text is read straight into this set instead
            ' of going through a temporary DataSet.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only now, once the schema is in place to receive it.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        BeginInit()
        InitClass()
        EndInit()
    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Payment() As clsDbPayment.clsDtPayment
        Get
            ' Returns the cached table, which is Nothing if the Payment table has been removed or
            ' was not in a deserialized schema.
            Return Me.dtPayment
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(True), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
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
    Public Overrides Function Clone() As DataSet
        ' The base clone copies the schema; InitVars then points the clone's dtPayment and column
        ' fields at the clone's own Payment table, and the serialization mode is copied from this
        ' set.
        Dim cln As clsDsPayment = CType(MyBase.Clone, clsDsPayment)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps designers from serializing the Tables collection; the table is
        ' rebuilt in code by InitClass.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' Reset clears the current tables and relations before rebuilding, so the set ends up
        ' holding only what the reader supplies.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ' ReadXml on the temporary set reads both the inline schema and the data from the
            ' reader.
            ds.ReadXml(reader)
            If (Not (ds.Tables("Payment")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbPayment.clsDtPayment(ds.Tables("Payment")))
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
            ' Without an inline schema, the XML is read into the existing typed schema, and
            ' InitVars then rebinds the cached fields.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' The schema is written to memory and the stream is rewound to 0, so XmlSchema.Read parses
        ' it from the start.
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.dtPayment = CType(MyBase.Tables("Payment"), clsDbPayment.clsDtPayment)
        If (initTable = True) Then
            If (Not (Me.dtPayment) Is Nothing) Then
                Me.dtPayment.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' Sets the dataset name "Payment", an empty prefix and a fixed namespace, then creates the
        ' table and adds it.
        Me.DataSetName = "Payment"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Payment.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtPayment = New clsDbPayment.clsDtPayment()
        MyBase.Tables.Add(Me.dtPayment)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializePayment() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As clsDsPayment = New clsDsPayment()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        Dim any As XmlSchemaAny = New XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try
                Dim schema As XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, XmlSchema)
                    ' s2 is emptied and reused for each candidate schema in that namespace.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Streams of different lengths cannot match, so the byte comparison runs only
                    ' for equal lengths.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' ReadByte advances both streams even on a mismatch; for two 3-byte
                        ' streams differing at the second byte, the loop stops with s1.Position at
                        ' 2, not 3, so the candidate is rejected, while a full match leaves the
                        ' position at 3.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' The Finally block closes both streams, including on the early Return when a
                ' match is found.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when the namespace is absent from xs or no candidate matched, so the schema is
        ' added only in those cases.
        xs.Add(dsSchema)
        Return type
    End Function

    Public Delegate Sub PaymentRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbPayment.clsDtPaymentRowChangeEventArgs)

End Class
