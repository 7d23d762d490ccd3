Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbOrder
	Inherits Object
	
    Partial Friend Class clsDtOrder
        Inherits TypedTableBase(Of clsDrOrder)

        Public Event OrderRowDeleting As OrderRowChangeEventHandler

        Public Event OrderRowDeleted As OrderRowChangeEventHandler

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent OrderRowDeleted(Me, New clsDtOrderRowChangeEventArgs(CType(e.Row, clsDrOrder), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent OrderRowDeleting(Me, New clsDtOrderRowChangeEventArgs(CType(e.Row, clsDrOrder), e.Action))
        End Sub

        Public Sub RemoveOrderRow(ByVal row As clsDrOrder)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub OrderRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtOrderRowChangeEventArgs)

    End Class

    Friend Class clsDrOrder
        Inherits DataRow

        Private m_dtOrder As clsDtOrder

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtOrder = CType(Me.Table, clsDtOrder)
        End Sub

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.StoreIDColumn) = value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.IDColumn) = value
            End Set
        End Property

        Public Property Closed() As Boolean
            Get
                Return CType(Me(Me.m_dtOrder.ClosedColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtOrder.ClosedColumn) = value
            End Set
        End Property

        Public Property Time() As Date
            Get
                Return CType(Me(Me.m_dtOrder.TimeColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtOrder.TimeColumn) = value
            End Set
        End Property

        Public Property Type() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.TypeColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.TypeColumn) = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return CType(Me(Me.m_dtOrder.CommentColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtOrder.CommentColumn) = value
            End Set
        End Property

        Public Property CustomerID() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.CustomerIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.CustomerIDColumn) = value
            End Set
        End Property

        Public Property ShipToID() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.ShipToIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.ShipToIDColumn) = value
            End Set
        End Property

        Public Property DepositOverride() As Boolean
            Get
                Return CType(Me(Me.m_dtOrder.DepositOverrideColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtOrder.DepositOverrideColumn) = value
            End Set
        End Property

        Public Property Deposit() As Decimal
            Get
                Return CType(Me(Me.m_dtOrder.DepositColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtOrder.DepositColumn) = value
            End Set
        End Property

        Public Property Tax() As Decimal
            Get
                Return CType(Me(Me.m_dtOrder.TaxColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtOrder.TaxColumn) = value
            End Set
        End Property

        Public Property Total() As Decimal
            Get
                Return CType(Me(Me.m_dtOrder.TotalColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtOrder.TotalColumn) = value
            End Set
        End Property

        Public Property LastUpdated() As Date
            Get
                Return CType(Me(Me.m_dtOrder.LastUpdatedColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtOrder.LastUpdatedColumn) = value
            End Set
        End Property

        Public Property ExpirationOrDueDate() As Date
            Get
                Return CType(Me(Me.m_dtOrder.ExpirationOrDueDateColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtOrder.ExpirationOrDueDateColumn) = value
            End Set
        End Property

        Public Property Taxable() As Boolean
            Get
                Return CType(Me(Me.m_dtOrder.TaxableColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtOrder.TaxableColumn) = value
            End Set
        End Property

        Public Property SalesRepID() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.SalesRepIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.SalesRepIDColumn) = value
            End Set
        End Property

        Public Property ReferenceNumber() As String
            Get
                Return CType(Me(Me.m_dtOrder.ReferenceNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtOrder.ReferenceNumberColumn) = value
            End Set
        End Property

        Public Property ShippingChargeOnOrder() As Decimal
            Get
                Return CType(Me(Me.m_dtOrder.ShippingChargeOnOrderColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtOrder.ShippingChargeOnOrderColumn) = value
            End Set
        End Property

        Public Property ShippingChargeOverride() As Boolean
            Get
                Return CType(Me(Me.m_dtOrder.ShippingChargeOverrideColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtOrder.ShippingChargeOverrideColumn) = value
            End Set
        End Property

        Public Property ShippingServiceID() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.ShippingServiceIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.ShippingServiceIDColumn) = value
            End Set
        End Property

        Public Property ShippingTrackingNumber() As String
            Get
                Return CType(Me(Me.m_dtOrder.ShippingTrackingNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtOrder.ShippingTrackingNumberColumn) = value
            End Set
        End Property

        Public Property ShippingNotes() As String
            Get
                Return CType(Me(Me.m_dtOrder.ShippingNotesColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtOrder.ShippingNotesColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtOrder.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtOrder.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtOrder.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtOrder.DBTimeStampColumn) = Convert.DBNull
        End Sub

        Public Property ReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.ReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.ReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property ExchangeID() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.ExchangeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.ExchangeIDColumn) = value
            End Set
        End Property

        Public Property ChannelType() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.ChannelTypeColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.ChannelTypeColumn) = value
            End Set
        End Property

        Public Property DefaultDiscountReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.DefaultDiscountReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.DefaultDiscountReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property DefaultReturnReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.DefaultReturnReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.DefaultReturnReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property DefaultTaxChangeReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtOrder.DefaultTaxChangeReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrder.DefaultTaxChangeReasonCodeIDColumn) = value
            End Set
        End Property

    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtOrderRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrOrder

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrOrder, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrOrder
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

Friend Class clsDsOrder
	Inherits DataSet
	
    Private dtOrder As clsDbOrder.clsDtOrder
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If Me.IsBinarySerialized(info, context) = True Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema Then
            Dim ds As DataSet = New DataSet()
            Dim schemaReader As XmlTextReader = New XmlTextReader(New System.IO.StringReader(strSchema))
            schemaReader.DtdProcessing = DtdProcessing.Prohibit
            ds.ReadXmlSchema(schemaReader)
            If Not (ds.Tables("Order") Is Nothing) Then
                Tables.Add(New clsDbOrder.clsDtOrder(ds.Tables("Order")))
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
            Dim schemaReader As XmlTextReader = New XmlTextReader(New System.IO.StringReader(strSchema))
            schemaReader.DtdProcessing = DtdProcessing.Prohibit
            Me.ReadXmlSchema(schemaReader)
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <BrowsableAttribute(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Order() As clsDbOrder.clsDtOrder
        Get
            Return Me.dtOrder
        End Get
    End Property

    <BrowsableAttribute(True), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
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

    <DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsOrder = CType(MyBase.Clone, clsDsOrder)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If Not (ds.Tables("Order") Is Nothing) Then
                Tables.Add(New clsDbOrder.clsDtOrder(ds.Tables("Order")))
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
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    <DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.dtOrder = CType(Me.Tables("Order"), clsDbOrder.clsDtOrder)
        If initTable = True Then
            If Not (Me.dtOrder Is Nothing) Then
                Me.dtOrder.InitVars()
            End If
        End If
    End Sub

    <DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "Order"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Order.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtOrder = New clsDbOrder.clsDtOrder()
        Tables.Add(Me.dtOrder)
    End Sub

    <DebuggerStepThrough()> _
    Private Function ShouldSerializeOrder() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As clsDsOrder = New clsDsOrder()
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
                    s2.SetLength(0)
                    schema.Write(s2)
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
        xs.Add(dsSchema)
        Return type
    End Function

    Public Delegate Sub OrderRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbOrder.clsDtOrderRowChangeEventArgs)

End Class
