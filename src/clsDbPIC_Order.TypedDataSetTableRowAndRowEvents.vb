' Defines a strongly typed ADO.NET DataSet holding one order-line table with eight required
' columns, plus the row and event-argument types bound to it. The table class builds its columns
' and caches them in fields, and each typed row reads and writes its values through those cached
' columns. The table also re-raises the base DataTable row notifications as typed events. The
' DataSet creates or rebuilds that table from a default schema, from serialized info or from XML,
' and rebinds its table field whenever tables are cloned, reloaded or removed.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbPIC_Order

    Partial Friend Class clsDtPIC_Order
        Inherits TypedTableBase(Of clsDrPIC_Order)

        ''' <summary>
        ''' Cached column references used by the row properties. They must be re-resolved by name
        ''' through InitVars whenever the table is cloned or rebuilt, otherwise they would point at
        ''' another table's columns.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcOrderID As DataColumn
        Private m_dcItemID As DataColumn
        Private m_dcQuantityOnOrder As DataColumn
        Private m_dcQuantityRTD As DataColumn
        Private m_dcQuantityReceived As DataColumn
        Private m_dcCompleted As DataColumn
        Private m_dcStatus As DataColumn

        ''' <summary>
        ''' Casting every stored row to clsDrPIC_Order is valid because NewRowFromBuilder only ever
        ''' creates that row type for this table.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrPIC_Order
            Get
                Return CType(MyBase.Rows(index), clsDrPIC_Order)
            End Get
        End Property

        Public Event PIC_OrderRowChanging As PIC_OrderRowChangeEventHandler

        Public Event PIC_OrderRowChanged As PIC_OrderRowChangeEventHandler

        Public Event PIC_OrderRowDeleting As PIC_OrderRowChangeEventHandler

        Public Event PIC_OrderRowDeleted As PIC_OrderRowChangeEventHandler

        Public Overloads Sub AddPIC_OrderRow(ByVal row As clsDrPIC_Order)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Fills the new row positionally. The array order must match the column order built in
        ''' InitClass (ID, OrderID, ItemID, QuantityOnOrder, QuantityRTD, QuantityReceived,
        ''' Completed, Status). For example, (1, 10, 5, 3.0, 0.0, 0.0, False, 0) gives ID=1,
        ''' OrderID=10 and ItemID=5, with nothing yet ready or received.
        ''' </summary>
        Public Overloads Function AddPIC_OrderRow(ByVal ID As Integer, ByVal OrderID As Integer, _
                ByVal ItemID As Integer, ByVal QuantityOnOrder As Double, ByVal QuantityRTD As Double, _
                ByVal QuantityReceived As Double, ByVal Completed As Boolean, ByVal Status As Short) As clsDrPIC_Order
            Dim rowclsDrPIC_Order As clsDrPIC_Order = CType(Me.NewRow, clsDrPIC_Order)
            Dim columnValuesArray() As Object = New Object() {ID, OrderID, ItemID, QuantityOnOrder, QuantityRTD, QuantityReceived, Completed, Status}
            rowclsDrPIC_Order.ItemArray = columnValuesArray
            ' Adding the row fires the changing and changed notifications with action Add, which
            ' surface as the typed events below.
            Me.Rows.Add(rowclsDrPIC_Order)
            Return rowclsDrPIC_Order
        End Function

        Public Overrides Function Clone() As DataTable
            ' The base clone copies the schema into a new instance from CreateInstance. Its cached
            ' column fields are then bound to the clone's own columns by name.
            Dim cln As clsDtPIC_Order = CType(MyBase.Clone, clsDtPIC_Order)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtPIC_Order()
        End Function

        ''' <summary>
        ''' Looks columns up by name, so a table whose schema lacks a column leaves that field
        ''' Nothing. Row property access through that field would then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcOrderID = MyBase.Columns("OrderID")
            Me.m_dcItemID = MyBase.Columns("ItemID")
            Me.m_dcQuantityOnOrder = MyBase.Columns("QuantityOnOrder")
            Me.m_dcQuantityRTD = MyBase.Columns("QuantityRTD")
            Me.m_dcQuantityReceived = MyBase.Columns("QuantityReceived")
            Me.m_dcCompleted = MyBase.Columns("Completed")
            Me.m_dcStatus = MyBase.Columns("Status")
        End Sub

        ''' <summary>
        ''' Builds the schema with every column non-nullable. DataColumn defaults to a DBNull
        ''' default value, so a new row must have every field assigned before it can be added.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcOrderID = New DataColumn("OrderID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcOrderID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOrderID)
            Me.m_dcItemID = New DataColumn("ItemID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemID)
            Me.m_dcQuantityOnOrder = New DataColumn("QuantityOnOrder", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantityOnOrder.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcQuantityOnOrder)
            Me.m_dcQuantityRTD = New DataColumn("QuantityRTD", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantityRTD.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcQuantityRTD)
            Me.m_dcQuantityReceived = New DataColumn("QuantityReceived", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantityReceived.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcQuantityReceived)
            Me.m_dcCompleted = New DataColumn("Completed", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcCompleted.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCompleted)
            Me.m_dcStatus = New DataColumn("Status", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcStatus.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStatus)
        End Sub

        Public Function NewPIC_OrderRow() As clsDrPIC_Order
            Return CType(Me.NewRow, clsDrPIC_Order)
        End Function

        ''' <summary>
        ''' Hook the base DataTable uses whenever it materialises a row, which is what makes every
        ''' row in this table the typed row class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrPIC_Order(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPIC_Order)
        End Function

        ''' <summary>
        ''' Base processing runs first, so typed handlers see the row after the base DataTable event
        ''' has been dispatched.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent PIC_OrderRowChanged(Me, New clsDtPIC_OrderRowChangeEventArgs(CType(e.Row, clsDrPIC_Order), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent PIC_OrderRowChanging(Me, New clsDtPIC_OrderRowChangeEventArgs(CType(e.Row, clsDrPIC_Order), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent PIC_OrderRowDeleted(Me, New clsDtPIC_OrderRowChangeEventArgs(CType(e.Row, clsDrPIC_Order), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent PIC_OrderRowDeleting(Me, New clsDtPIC_OrderRowChangeEventArgs(CType(e.Row, clsDrPIC_Order), e.Action))
        End Sub

        Public Sub RemovePIC_OrderRow(ByVal row As clsDrPIC_Order)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub PIC_OrderRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPIC_OrderRowChangeEventArgs)

    End Class

    ''' <summary>
    ''' Typed row whose properties convert the boxed column values to their CLR types.
    ''' </summary>
    Friend Class clsDrPIC_Order
        Inherits DataRow

        Private m_dtPIC_Order As clsDtPIC_Order

        ''' <summary>
        ''' Caches the owning table so properties can reach its column fields. This relies on the
        ''' row being created through clsDtPIC_Order.NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtPIC_Order = CType(Me.Table, clsDtPIC_Order)
        End Sub

        ''' <summary>
        ''' Each getter uses CType on the stored value. It throws InvalidCastException while the
        ''' field still holds DBNull, such as on a fresh row from NewPIC_OrderRow before the field
        ''' is set.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtPIC_Order.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPIC_Order.IDColumn) = value
            End Set
        End Property

        Public Property OrderID() As Integer
            Get
                Return CType(Me(Me.m_dtPIC_Order.OrderIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPIC_Order.OrderIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Integer
            Get
                Return CType(Me(Me.m_dtPIC_Order.ItemIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPIC_Order.ItemIDColumn) = value
            End Set
        End Property

        Public Property QuantityOnOrder() As Double
            Get
                Return CType(Me(Me.m_dtPIC_Order.QuantityOnOrderColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtPIC_Order.QuantityOnOrderColumn) = value
            End Set
        End Property

        Public Property QuantityRTD() As Double
            Get
                Return CType(Me(Me.m_dtPIC_Order.QuantityRTDColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtPIC_Order.QuantityRTDColumn) = value
            End Set
        End Property

        Public Property QuantityReceived() As Double
            Get
                Return CType(Me(Me.m_dtPIC_Order.QuantityReceivedColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtPIC_Order.QuantityReceivedColumn) = value
            End Set
        End Property

        Public Property Completed() As Boolean
            Get
                Return CType(Me(Me.m_dtPIC_Order.CompletedColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtPIC_Order.CompletedColumn) = value
            End Set
        End Property

        Public Property Status() As Short
            Get
                Return CType(Me(Me.m_dtPIC_Order.StatusColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtPIC_Order.StatusColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Snapshot of the row and action passed to the typed row events.
    ''' </summary>
    Friend Class clsDtPIC_OrderRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrPIC_Order
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrPIC_Order, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrPIC_Order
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
''' DataSet wrapper exposing the single typed table and supporting designer, XML and binary
''' serialization round trips.
''' </summary>
Friend Class clsDsPIC_Order
    Inherits DataSet

    Private dtPIC_Order As clsDbPIC_Order.clsDtPIC_Order
    ''' <summary>
    ''' Kept in a private field so the overridden SchemaSerializationMode property can be set before
    ''' and after construction.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = _
        SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' Schema setup is bracketed by BeginInit/EndInit. The collection handlers are attached
        ' afterwards, so later removals rebind the table field through SchemaChanged.
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As CollectionChangeEventHandler = _
            AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Deserialization constructor. Passing False to the base constructor leaves schema and data
    ''' loading to the code below.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, _
            ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' In the binary format the base class has already rebuilt the tables, so only the table
        ' field is bound here (InitVars(False) skips re-resolving columns). The method returns
        ' before GetSerializationData.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = _
                AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CStr(info.GetValue( _
            "XmlSchema", GetType(String)))
        ' With an included schema, a scratch DataSet parses it. Its PIC_Order table is wrapped as
        ' the typed table before merging, so that name ends up typed and any other tables are
        ' added as plain tables by MissingSchemaAction.Add.
        If (Me.DetermineSchemaSerializationMode(info, context) = _
            SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("PIC_Order")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbPIC_Order.clsDtPIC_Order(ds.Tables("PIC_Order")))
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
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the row data only after the schema and typed table are in place.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = _
            AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property PIC_Order() As clsDbPIC_Order.clsDtPIC_Order
        Get
            Return Me.dtPIC_Order
        End Get
    End Property

    ''' <summary>
    ''' Overrides the base property so the designer shows this mode and the value is stored in the
    ''' private field.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(True)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base collections only to hide them from designer serialization. Both properties
    ''' return the same base objects.
    ''' </summary>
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
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As System.Data.DataSet
        ' The base clone does not set this class's private mode field, so it is copied explicitly
        ' after rebinding the table field.
        Dim cln As clsDsPIC_Order = CType(MyBase.Clone, clsDsPIC_Order)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' The included-schema path discards current contents with Reset. It then reads both schema
        ' and data into a scratch DataSet and rebuilds the typed table from it, as the
        ' deserialization constructor does.
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("PIC_Order")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbPIC_Order.clsDtPIC_Order(ds.Tables("PIC_Order")))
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
            ' Without an included schema, the XML is read into the existing typed schema and the
            ' table field is rebound afterwards.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' The stream must be rewound after writing, otherwise XmlSchema.Read would start at the
        ' end and find nothing.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' The collection indexer yields Nothing when no table of that name exists, so the field
        ' may become Nothing after a removal. The null check then skips column binding.
        Me.dtPIC_Order = CType(MyBase.Tables("PIC_Order"), clsDbPIC_Order.clsDtPIC_Order)
        If (initTable = True) Then
            If (Not (Me.dtPIC_Order) Is Nothing) Then
                Me.dtPIC_Order.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "PIC_Order"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/PIC_Order.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtPIC_Order = New clsDbPIC_Order.clsDtPIC_Order()
        MyBase.Tables.Add(Me.dtPIC_Order)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializePIC_Order() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        ' Only removals matter, because they can leave the cached table field pointing at a table
        ' no longer in this DataSet.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds a complex type that is just an xs:any in this DataSet's namespace, and makes sure the
    ''' set holds this DataSet's schema. The schema is added unless an identical one is already
    ''' present.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As clsDsPIC_Order = New clsDsPIC_Order()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        Dim any As XmlSchemaAny = New XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
        ' Every schema already registered for the namespace is serialized and compared byte by
        ' byte with this one. Equal lengths are checked first, then bytes are read until a
        ' mismatch or the end.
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
                        ' Reaching the end of s1 means every byte matched. For two 10-byte schemas
                        ' differing at the fifth byte, the loop stops with s1 at position 5, so
                        ' the next schema is tried. A full match returns without adding a
                        ' duplicate.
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
        ' Reached when the namespace is absent or no registered schema matched exactly.
        xs.Add(dsSchema)
        Return type
    End Function

    Public Delegate Sub PIC_OrderRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbPIC_Order.clsDtPIC_OrderRowChangeEventArgs)

End Class
