' Defines a typed ADO.NET DataSet that holds one fixed table of order-history rows with nine
' non-null columns. The outer class groups three nested types: the typed table, its row class and
' an event-args class. The DataSet class below owns one instance of that table. The table creates
' its columns in InitClass and caches them in fields, and every row property reads and writes
' through those cached columns. After cloning, deserialization or a schema reset, InitVars must
' run once the columns exist; otherwise the cached fields stay Nothing and row accessors fail.
Option Explicit On
Option Strict On

Partial Friend NotInheritable Class clsDbPIC_OrderHistory

    ''' <summary>
    ''' Typed table whose rows are always clsDrPIC_OrderHistory, because NewRowFromBuilder creates
    ''' them, so the casts in Item, the events and the Add methods hold for rows from this table.
    ''' </summary>
    Friend Class clsDtPIC_OrderHistory
        Inherits TypedTableBase(Of clsDrPIC_OrderHistory)

        ''' <summary>
        ''' Cached column references are set by InitClass for a fresh table, or by InitVars when the
        ''' columns already exist. Row properties index through them, so they must never be left
        ''' Nothing while rows are in use.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcOrderID As DataColumn
        Private m_dcItemID As DataColumn
        Private m_dcDateOut As DataColumn
        Private m_dcUserID As DataColumn
        Private m_dcQuantity As DataColumn
        Private m_dcAdded As DataColumn
        Private m_dcCompleted As DataColumn
        Private m_dcStatus As DataColumn

        ''' <summary>
        ''' These typed events are raised by the On* overrides below, each after the base DataTable
        ''' event has fired.
        ''' </summary>
        Public Event PIC_OrderHistoryRowChanging As PIC_OrderHistoryRowChangeEventHandler
        Public Event PIC_OrderHistoryRowChanged As PIC_OrderHistoryRowChangeEventHandler
        Public Event PIC_OrderHistoryRowDeleting As PIC_OrderHistoryRowChangeEventHandler
        Public Event PIC_OrderHistoryRowDeleted As PIC_OrderHistoryRowChangeEventHandler

        ''' <summary>
        ''' BeginInit and EndInit bracket the column creation, so the table is only finished after
        ''' all nine columns are added.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "PIC_OrderHistory"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from a schema table, not its columns; the caller adds
        ''' the columns later, as the DataSet's Merge does. CaseSensitive, Locale and Namespace are
        ''' copied only when they differ from the owning DataSet, so otherwise they keep following
        ''' the DataSet. table.DataSet must not be Nothing here.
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

        ''' <summary>
        ''' The base serialization constructor restores the columns, so only the cached fields need
        ''' rebinding by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property OrderIDColumn() As DataColumn
            Get
                Return Me.m_dcOrderID
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.m_dcItemID
            End Get
        End Property

        Public ReadOnly Property DateOutColumn() As DataColumn
            Get
                Return Me.m_dcDateOut
            End Get
        End Property

        Public ReadOnly Property UserIDColumn() As DataColumn
            Get
                Return Me.m_dcUserID
            End Get
        End Property

        Public ReadOnly Property QuantityColumn() As DataColumn
            Get
                Return Me.m_dcQuantity
            End Get
        End Property

        Public ReadOnly Property AddedColumn() As DataColumn
            Get
                Return Me.m_dcAdded
            End Get
        End Property

        Public ReadOnly Property CompletedColumn() As DataColumn
            Get
                Return Me.m_dcCompleted
            End Get
        End Property

        Public ReadOnly Property StatusColumn() As DataColumn
            Get
                Return Me.m_dcStatus
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Index must lie in 0 to Count-1, or Rows(index) throws.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrPIC_OrderHistory
            Get
                Return CType(Me.Rows(index), clsDrPIC_OrderHistory)
            End Get
        End Property

        ''' <summary>
        ''' The row must come from this table's NewRow and not already be attached;
        ''' DataRowCollection.Add rejects rows from another table.
        ''' </summary>
        Public Overloads Sub AddPIC_OrderHistoryRow(ByVal row As clsDrPIC_OrderHistory)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Values are positional and must follow the column order set in InitClass. For example,
        ''' AddPIC_OrderHistoryRow(1, 10, 5, d, 3, 2.5, True, False, 0) stores ID 1, OrderID 10,
        ''' ItemID 5, Quantity 2.5 and Status 0. ItemArray is filled before Rows.Add, so null and
        ''' type checks run on a complete row.
        ''' </summary>
        Public Overloads Function AddPIC_OrderHistoryRow(ByVal ID As Integer, ByVal OrderID As Integer, ByVal ItemID As Integer, ByVal DateOut As DateTime, ByVal UserID As Integer, ByVal Quantity As Double, ByVal Added As Boolean, ByVal Completed As Boolean, ByVal Status As Short) As clsDrPIC_OrderHistory
            Dim rowPIC_OrderHistory As clsDrPIC_OrderHistory = CType(Me.NewRow, clsDrPIC_OrderHistory)
            Dim columnValuesArray() As Object = New Object() {ID, OrderID, ItemID, DateOut, UserID, Quantity, Added, Completed, Status}
            rowPIC_OrderHistory.ItemArray = columnValuesArray
            Me.Rows.Add(rowPIC_OrderHistory)
            Return rowPIC_OrderHistory
        End Function

        ''' <summary>
        ''' The base Clone builds the copy, and InitVars then points the copy's cached fields at the
        ''' copy's own columns rather than leaving them unset.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtPIC_OrderHistory = CType(MyBase.Clone, clsDtPIC_OrderHistory)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Called by the base class whenever it needs a new table of this exact type, such as
        ''' during Clone.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtPIC_OrderHistory()
        End Function

        ''' <summary>
        ''' Looks the columns up by name; a name not found yields Nothing, so these names must match
        ''' those used in InitClass.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcOrderID = MyBase.Columns("OrderID")
            Me.m_dcItemID = MyBase.Columns("ItemID")
            Me.m_dcDateOut = MyBase.Columns("DateOut")
            Me.m_dcUserID = MyBase.Columns("UserID")
            Me.m_dcQuantity = MyBase.Columns("Quantity")
            Me.m_dcAdded = MyBase.Columns("Added")
            Me.m_dcCompleted = MyBase.Columns("Completed")
            Me.m_dcStatus = MyBase.Columns("Status")
        End Sub

        ''' <summary>
        ''' Every column disallows DBNull and has no default value. A row added without all nine
        ''' fields set therefore fails on Rows.Add with NoNullAllowedException. The order of
        ''' Columns.Add fixes the ItemArray positions used above.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcOrderID = New DataColumn("OrderID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcOrderID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOrderID)
            Me.m_dcItemID = New DataColumn("ItemID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcItemID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemID)
            Me.m_dcDateOut = New DataColumn("DateOut", GetType(DateTime), Nothing, MappingType.Element)
            Me.m_dcDateOut.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDateOut)
            Me.m_dcUserID = New DataColumn("UserID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcUserID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcUserID)
            Me.m_dcQuantity = New DataColumn("Quantity", GetType(Double), Nothing, MappingType.Element)
            Me.m_dcQuantity.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcQuantity)
            Me.m_dcAdded = New DataColumn("Added", GetType(Boolean), Nothing, MappingType.Element)
            Me.m_dcAdded.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAdded)
            Me.m_dcCompleted = New DataColumn("Completed", GetType(Boolean), Nothing, MappingType.Element)
            Me.m_dcCompleted.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCompleted)
            Me.m_dcStatus = New DataColumn("Status", GetType(Short), Nothing, MappingType.Element)
            Me.m_dcStatus.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStatus)
        End Sub

        ''' <summary>
        ''' Returns a detached row whose fields are DBNull until set; all nine must be assigned
        ''' before adding it.
        ''' </summary>
        Public Function NewPIC_OrderHistoryRow() As clsDrPIC_OrderHistory
            Return CType(Me.NewRow, clsDrPIC_OrderHistory)
        End Function

        ''' <summary>
        ''' The base NewRow calls this, which makes every row in the table typed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrPIC_OrderHistory(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPIC_OrderHistory)
        End Function

        ''' <summary>
        ''' The base handler runs first, so untyped RowChanged subscribers see the change before
        ''' typed ones.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent PIC_OrderHistoryRowChanged(Me, New clsDtPIC_OrderHistoryRowChangeEventArgs(CType(e.Row, clsDrPIC_OrderHistory), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the change is committed; an exception thrown by a handler propagates out
        ''' of the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent PIC_OrderHistoryRowChanging(Me, New clsDtPIC_OrderHistoryRowChangeEventArgs(CType(e.Row, clsDrPIC_OrderHistory), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent PIC_OrderHistoryRowDeleted(Me, New clsDtPIC_OrderHistoryRowChangeEventArgs(CType(e.Row, clsDrPIC_OrderHistory), e.Action))
        End Sub

        ''' <summary>
        ''' At this point the row still holds its values, unlike after the delete completes.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent PIC_OrderHistoryRowDeleting(Me, New clsDtPIC_OrderHistoryRowChangeEventArgs(CType(e.Row, clsDrPIC_OrderHistory), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the table entirely, not merely marking it Deleted, so
        ''' the removal leaves no pending change behind.
        ''' </summary>
        Public Sub RemovePIC_OrderHistoryRow(ByVal row As clsDrPIC_OrderHistory)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub PIC_OrderHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPIC_OrderHistoryRowChangeEventArgs)
    End Class

    ''' <summary>
    ''' Each property reads and writes its value through the owning table's cached column object.
    ''' </summary>
    Friend Class clsDrPIC_OrderHistory
        Inherits DataRow

        Private m_dtPIC_OrderHistory As clsDtPIC_OrderHistory

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The builder belongs to the typed table, so this cast succeeds; the row keeps this
            ' reference for all its accessors.
            Me.m_dtPIC_OrderHistory = CType(Me.Table, clsDtPIC_OrderHistory)
        End Sub

        Public Property ID() As Integer
            Get
                ' Reading a field that was never set on a new row hits DBNull, and CInt then
                ' throws InvalidCastException.
                Return CInt(Me(Me.m_dtPIC_OrderHistory.IDColumn))
            End Get
            Set(ByVal value As Integer)
                ' Assignment goes through DataRow, which converts the value to the column type and
                ' raises the column and row change events.
                Me(Me.m_dtPIC_OrderHistory.IDColumn) = value
            End Set
        End Property

        Public Property OrderID() As Integer
            Get
                Return CInt(Me(Me.m_dtPIC_OrderHistory.OrderIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPIC_OrderHistory.OrderIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Integer
            Get
                Return CInt(Me(Me.m_dtPIC_OrderHistory.ItemIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPIC_OrderHistory.ItemIDColumn) = value
            End Set
        End Property

        Public Property DateOut() As DateTime
            Get
                Return CDate(Me(Me.m_dtPIC_OrderHistory.DateOutColumn))
            End Get
            Set(ByVal value As DateTime)
                Me(Me.m_dtPIC_OrderHistory.DateOutColumn) = value
            End Set
        End Property

        Public Property UserID() As Integer
            Get
                Return CInt(Me(Me.m_dtPIC_OrderHistory.UserIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPIC_OrderHistory.UserIDColumn) = value
            End Set
        End Property

        Public Property Quantity() As Double
            Get
                ' Quantity is stored as Double, so fractional amounts such as 2.5 are kept.
                Return CDbl(Me(Me.m_dtPIC_OrderHistory.QuantityColumn))
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtPIC_OrderHistory.QuantityColumn) = value
            End Set
        End Property

        Public Property Added() As Boolean
            Get
                Return CBool(Me(Me.m_dtPIC_OrderHistory.AddedColumn))
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtPIC_OrderHistory.AddedColumn) = value
            End Set
        End Property

        Public Property Completed() As Boolean
            Get
                Return CBool(Me(Me.m_dtPIC_OrderHistory.CompletedColumn))
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtPIC_OrderHistory.CompletedColumn) = value
            End Set
        End Property

        Public Property Status() As Short
            Get
                ' Status is stored as Short; CShort converts the boxed value back.
                Return CShort(Me(Me.m_dtPIC_OrderHistory.StatusColumn))
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtPIC_OrderHistory.StatusColumn) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Immutable carrier pairing the typed row with the DataRowAction that triggered the event.
    ''' </summary>
    Friend Class clsDtPIC_OrderHistoryRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrPIC_OrderHistory
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrPIC_OrderHistory, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrPIC_OrderHistory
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
''' Typed DataSet holding the single order-history table and rebuilding its reference whenever the
''' schema is reloaded or changed.
''' </summary>
Friend Class clsDsPIC_OrderHistory
    Inherits DataSet

    ''' <summary>
    ''' Cached table reference; InitVars refreshes it, and it becomes Nothing once the table is
    ''' removed.
    ''' </summary>
    Private dtPIC_OrderHistory As clsDbPIC_OrderHistory.clsDtPIC_OrderHistory
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' The change handlers are attached only after InitClass adds the table, so building the schema
    ''' does not fire SchemaChanged.
    ''' </summary>
    <DebuggerStepThrough()> Public Sub New()
        MyBase.New()
        BeginInit()
        InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
        EndInit()
    End Sub

    ''' <summary>
    ''' Passing False stops the base from building the schema, so this constructor does it. On the
    ''' binary path the tables come back already typed, and their own constructors have rebound
    ''' their columns. For that reason InitVars(False) refreshes only the table field.
    ''' </summary>
    <DebuggerStepThrough()> Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The XML path reads the schema text stored under the "XmlSchema" entry.
        Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(String)))
        ' The schema is first read into a scratch DataSet. A typed table is then added under the
        ' same name before Merge, so Merge fills that typed table with columns instead of creating
        ' an untyped one. InitVars runs only after the columns exist.
        If (DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("PIC_OrderHistory")) Is Nothing) Then
                Tables.Add(New clsDbPIC_OrderHistory.clsDtPIC_OrderHistory(ds.Tables("PIC_OrderHistory")))
            End If
            DataSetName = ds.DataSetName
            Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Locale = ds.Locale
            CaseSensitive = ds.CaseSensitive
            EnforceConstraints = ds.EnforceConstraints
            Merge(ds, False, System.Data.MissingSchemaAction.Add)
            InitVars()
        Else
            ' When the schema is excluded, it is read straight into this instance.
            ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema is in place, so the values have columns to go
        ' into.
        GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Returns the cached field, which is Nothing if the table was removed from Tables.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> Public ReadOnly Property PIC_OrderHistory() As clsDbPIC_OrderHistory.clsDtPIC_OrderHistory
        Get
            Return Me.dtPIC_OrderHistory
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(True), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to attach the Hidden designer attribute; it returns the same base collection.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' The base class calls this to rebuild the fixed schema from code rather than reading one.
    ''' </summary>
    <DebuggerStepThrough()> Protected Overrides Sub InitializeDerivedDataSet()
        BeginInit()
        InitClass()
        EndInit()
    End Sub

    ''' <summary>
    ''' The schema mode is kept in this class's own field, so it is copied onto the clone
    ''' explicitly.
    ''' </summary>
    <DebuggerStepThrough()> Public Overrides Function Clone() As DataSet
        Dim cln As clsDsPIC_OrderHistory = CType(MyBase.Clone, clsDsPIC_OrderHistory)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from serializing the tables and relations collections.
    ''' </summary>
    <DebuggerStepThrough()> Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()> Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reset clears any existing tables first. That lets the typed table be added again under the
    ''' same name without a duplicate-name error, and the removal also clears the cached field
    ''' through SchemaChanged. As in the constructor, the typed table goes in before Merge so that
    ''' it receives the columns.
    ''' </summary>
    <DebuggerStepThrough()> Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("PIC_OrderHistory")) Is Nothing) Then
                Tables.Add(New clsDbPIC_OrderHistory.clsDtPIC_OrderHistory(ds.Tables("PIC_OrderHistory")))
            End If
            DataSetName = ds.DataSetName
            Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Locale = ds.Locale
            CaseSensitive = ds.CaseSensitive
            EnforceConstraints = ds.EnforceConstraints
            Merge(ds, False, System.Data.MissingSchemaAction.Add)
            InitVars()
        Else
            ' Reads into the current schema, then rebinds the cached table and column fields.
            ReadXml(reader)
            InitVars()
        End If
    End Sub

    ''' <summary>
    ''' The schema is written to memory and the stream is rewound to 0; without the rewind,
    ''' XmlSchema.Read would start at the end and find nothing.
    ''' </summary>
    <DebuggerStepThrough()> Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream()
        WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <DebuggerStepThrough()> Friend Sub InitVars()
        InitVars(True)
    End Sub

    ''' <summary>
    ''' Looks the table up by name; CType throws if a table with that name exists but is not the
    ''' typed class. With initTable False, the table's column fields are left as they are.
    ''' </summary>
    <DebuggerStepThrough()> Friend Sub InitVars(ByVal initTable As Boolean)
        Me.dtPIC_OrderHistory = CType(MyBase.Tables("PIC_OrderHistory"), clsDbPIC_OrderHistory.clsDtPIC_OrderHistory)
        If (initTable = True) Then
            If (Not (Me.dtPIC_OrderHistory) Is Nothing) Then
                Me.dtPIC_OrderHistory.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the DataSet identity and adds the one typed table; the Namespace also becomes the
    ''' schema's target namespace.
    ''' </summary>
    <DebuggerStepThrough()> Private Sub InitClass()
        DataSetName = "PIC_OrderHistory"
        Prefix = ""
        Me.Namespace = "http://tempuri.org/PIC_OrderHistory.xsd"
        EnforceConstraints = True
        SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtPIC_OrderHistory = New clsDbPIC_OrderHistory.clsDtPIC_OrderHistory()
        MyBase.Tables.Add(Me.dtPIC_OrderHistory)
    End Sub

    ''' <summary>
    ''' Keeps the designer from serializing the table property.
    ''' </summary>
    <DebuggerStepThrough()> Private Function ShouldSerializePIC_OrderHistory() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Only removals matter here: rebinding then sets the cached field to Nothing instead of
    ''' leaving it on a detached table.
    ''' </summary>
    <DebuggerStepThrough()> Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Returns a complex type holding an xs:any in this DataSet's namespace. The DataSet schema is
    ''' added to xs unless a byte-identical schema is already registered for that namespace. For
    ''' example, calling this twice with the same set adds the schema only the first time.
    ''' </summary>
    <DebuggerStepThrough()> Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New clsDsPIC_OrderHistory()
        Dim type As New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
        Dim any As New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As New System.IO.MemoryStream()
            Dim s2 As New System.IO.MemoryStream()
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                ' Each schema already in the set for this namespace is serialized and compared
                ' with this one, checking length first.
                For Each schema In xs.Schemas(dsSchema.TargetNamespace)
                    ' Clearing s2 lets the same stream be reused for each candidate schema.
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Stops at the first differing byte or at the end of s1; reaching the end
                        ' means every byte matched.
                        Do While ((s1.Position <> s1.Length) AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Next
            Finally
                ' Runs on every exit, including the early Return, so both streams are closed.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when no registered schema matched exactly, or none existed for the namespace.
        xs.Add(dsSchema)
        Return type
    End Function

    Public Delegate Sub PIC_OrderHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbPIC_OrderHistory.clsDtPIC_OrderHistoryRowChangeEventArgs)
End Class
