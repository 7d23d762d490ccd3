Partial Friend NotInheritable Class clsDbTransaction
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtTransactionRowChangeEventArgs
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' The typed row the change concerns; set once by the constructor and exposed read-only
        ''' through Row, so handlers cannot swap it.
        ''' </summary>
        Private eventRow As clsDrTransaction
        
        ''' <summary>
        ''' The DataRowAction taken from the base DataRowChangeEventArgs, such as Add, Change or
        ''' Delete, which tells handlers what kind of change raised the event.
        ''' </summary>
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Built by the four OnRow overrides of clsDtTransaction. They pass the base event's row,
        ''' already cast to clsDrTransaction, together with its action.
        ''' </summary>
        Public Sub New(ByVal row As clsDrTransaction, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrTransaction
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
    
    Partial Friend Class clsDtTransaction
        Inherits Global.System.Data.TypedTableBase(Of clsDrTransaction)
        
        ''' <summary>
        ''' Each m_dc field keeps the DataColumn that InitClass creates and adds to the table. Row
        ''' accessors can then index by column object instead of looking each column up by name on
        ''' every read.
        ''' </summary>
        Private m_dcShipToID As Global.System.Data.DataColumn
        
        Private m_dcStoreID As Global.System.Data.DataColumn
        
        Private m_dcTransactionNumber As Global.System.Data.DataColumn
        
        Private m_dcBatchNumber As Global.System.Data.DataColumn
        
        Private m_dcTime As Global.System.Data.DataColumn
        
        Private m_dcCustomerID As Global.System.Data.DataColumn
        
        Private m_dcCashierID As Global.System.Data.DataColumn
        
        Private m_dcTotal As Global.System.Data.DataColumn
        
        Private m_dcSalesTax As Global.System.Data.DataColumn
        
        Private m_dcComment As Global.System.Data.DataColumn
        
        Private m_dcReferenceNumber As Global.System.Data.DataColumn
        
        ''' <summary>
        ''' DBTimeStamp is the only column that InitClass leaves nullable, which is why the row
        ''' class has IsDBTimeStampNull and SetDBTimeStampNull only for this column.
        ''' </summary>
        Private m_dcDBTimeStamp As Global.System.Data.DataColumn
        
        Private m_dcStatus As Global.System.Data.DataColumn
        
        Private m_dcExchangeID As Global.System.Data.DataColumn
        
        Private m_dcChannelType As Global.System.Data.DataColumn
        
        Private m_dcRecallID As Global.System.Data.DataColumn
        
        Private m_dcRecallType As Global.System.Data.DataColumn
        
        Private m_dcMRSUploaded As Global.System.Data.DataColumn
        
        ''' <summary>
        ''' Raised from OnRowChanging after the base DataTable has raised its own RowChanging, so
        ''' untyped handlers run before typed ones for the same change.
        ''' </summary>
        Public Event TransactionRowChanging As TransactionRowChangeEventHandler
        
        ''' <summary>
        ''' Raised from OnRowChanged once the change is in the row, after the base RowChanged event.
        ''' </summary>
        Public Event TransactionRowChanged As TransactionRowChangeEventHandler
        
        ''' <summary>
        ''' Raised from OnRowDeleting before the deletion takes effect, after the base RowDeleting
        ''' event.
        ''' </summary>
        Public Event TransactionRowDeleting As TransactionRowChangeEventHandler
        
        ''' <summary>
        ''' Raised from OnRowDeleted after the base RowDeleted event, when the row is already in its
        ''' deleted state.
        ''' </summary>
        Public Event TransactionRowDeleted As TransactionRowChangeEventHandler
        
        ''' <summary>
        ''' Builds the table schema: eighteen columns, each created with its .NET type, mapped as an
        ''' XML element and appended in this order, so the order fixes column ordinals. Counting
        ''' from ShipToID at 0, Total is ordinal 7 and MRSUploaded is 17.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcShipToID = New Global.System.Data.DataColumn("ShipToID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            ' With AllowDBNull false and no default value, a column starts as DBNull in a new row.
            ' Adding that row to the table with the column still unset is rejected with a
            ' NoNullAllowedException.
            Me.m_dcShipToID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcShipToID)
            Me.m_dcStoreID = New Global.System.Data.DataColumn("StoreID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcTransactionNumber = New Global.System.Data.DataColumn("TransactionNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTransactionNumber.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTransactionNumber)
            Me.m_dcBatchNumber = New Global.System.Data.DataColumn("BatchNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcBatchNumber.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcBatchNumber)
            ' Time holds a Date, so readers get a DateTime value rather than text.
            Me.m_dcTime = New Global.System.Data.DataColumn("Time", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTime.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTime)
            Me.m_dcCustomerID = New Global.System.Data.DataColumn("CustomerID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomerID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCustomerID)
            Me.m_dcCashierID = New Global.System.Data.DataColumn("CashierID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCashierID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCashierID)
            ' Total and SalesTax use Decimal, so amounts keep exact decimal digits; 19.99 stays
            ' exactly 19.99 instead of a binary floating approximation.
            Me.m_dcTotal = New Global.System.Data.DataColumn("Total", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTotal.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTotal)
            Me.m_dcSalesTax = New Global.System.Data.DataColumn("SalesTax", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcSalesTax.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcSalesTax)
            ' Comment and ReferenceNumber are strings that also reject DBNull. An empty comment
            ' must be stored as an empty string rather than left unset.
            Me.m_dcComment = New Global.System.Data.DataColumn("Comment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcComment.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcComment)
            Me.m_dcReferenceNumber = New Global.System.Data.DataColumn("ReferenceNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcReferenceNumber.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcReferenceNumber)
            ' A byte array column that accepts DBNull, so a new row may be added with it unset.
            Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcStatus = New Global.System.Data.DataColumn("Status", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcStatus.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcStatus)
            Me.m_dcExchangeID = New Global.System.Data.DataColumn("ExchangeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcExchangeID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcExchangeID)
            Me.m_dcChannelType = New Global.System.Data.DataColumn("ChannelType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcChannelType.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcChannelType)
            Me.m_dcRecallID = New Global.System.Data.DataColumn("RecallID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcRecallID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcRecallID)
            Me.m_dcRecallType = New Global.System.Data.DataColumn("RecallType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcRecallType.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcRecallType)
            ' MRSUploaded is a Boolean column that rejects DBNull like the integer columns.
            Me.m_dcMRSUploaded = New Global.System.Data.DataColumn("MRSUploaded", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcMRSUploaded.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcMRSUploaded)
        End Sub
        
        ''' <summary>
        ''' Returns a detached row. NewRow goes through NewRowFromBuilder below, so the cast to
        ''' clsDrTransaction succeeds. The row is not part of the table until it is added to Rows,
        ''' and that add requires every non-nullable column to be set first.
        ''' </summary>
        Public Function NewTransactionRow() As clsDrTransaction
            Return CType(Me.NewRow,clsDrTransaction)
        End Function
        
        ''' <summary>
        ''' DataTable's row factory. Returning the typed row here makes the table's rows
        ''' clsDrTransaction instances, including rows created by loads and merges.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrTransaction(builder)
        End Function
        
        ''' <summary>
        ''' Tells the base DataTable which row type it uses, so the row arrays it builds are typed
        ''' as clsDrTransaction.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrTransaction)
        End Function
        
        ''' <summary>
        ''' The base call comes first, so the untyped RowChanged event fires before
        ''' TransactionRowChanged. The cast holds because NewRowFromBuilder creates clsDrTransaction
        ''' rows.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent TransactionRowChanged(Me, New clsDtTransactionRowChangeEventArgs(CType(e.Row,clsDrTransaction), e.Action))
        End Sub
        
        ''' <summary>
        ''' Same order for RowChanging: untyped handlers first, then typed handlers. Both see the
        ''' proposed change before it is committed.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent TransactionRowChanging(Me, New clsDtTransactionRowChangeEventArgs(CType(e.Row,clsDrTransaction), e.Action))
        End Sub
        
        ''' <summary>
        ''' Same order for RowDeleted, and the args carry the action reported by the base event.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent TransactionRowDeleted(Me, New clsDtTransactionRowChangeEventArgs(CType(e.Row,clsDrTransaction), e.Action))
        End Sub
        
        ''' <summary>
        ''' Same order for RowDeleting, letting typed handlers inspect the row while its current
        ''' values can still be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent TransactionRowDeleting(Me, New clsDtTransactionRowChangeEventArgs(CType(e.Row,clsDrTransaction), e.Action))
        End Sub
        
        ''' <summary>
        ''' Rows.Remove takes the row out of the collection at once instead of marking it Deleted.
        ''' No deleted row is left behind for later change tracking.
        ''' </summary>
        Public Sub RemoveTransactionRow(ByVal row As clsDrTransaction)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Signature shared by the four typed row events: sender is the table, and e carries the
        ''' typed row and its action.
        ''' </summary>
        Public Delegate Sub TransactionRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTransactionRowChangeEventArgs)
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrTransaction
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' Back-reference to the owning typed table, cast once in the constructor so each property
        ''' reaches its column object without recasting Table.
        ''' </summary>
        Private m_dtTransaction As clsDtTransaction
        
        ''' <summary>
        ''' When the row comes from NewRowFromBuilder, Table is this typed table, so the cast
        ''' succeeds.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtTransaction = CType(Me.Table,clsDtTransaction)
        End Sub
        
        ''' <summary>
        ''' Typed wrapper over ShipToID. The getter unboxes the stored value; on a fresh row that is
        ''' still DBNull, the CType throws InvalidCastException. The setter writes through the row
        ''' indexer, which runs the table's column checks and, for an attached row, its change
        ''' events.
        ''' </summary>
        Public Property ShipToID() As Integer
            Get
                Return CType(Me(Me.m_dtTransaction.ShipToIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtTransaction.ShipToIDColumn) = value
            End Set
        End Property
        
        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtTransaction.StoreIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtTransaction.StoreIDColumn) = value
            End Set
        End Property
        
        Public Property TransactionNumber() As Integer
            Get
                Return CType(Me(Me.m_dtTransaction.TransactionNumberColumn),Integer)
            End Get
            Set
                Me(Me.m_dtTransaction.TransactionNumberColumn) = value
            End Set
        End Property
        
        Public Property BatchNumber() As Integer
            Get
                Return CType(Me(Me.m_dtTransaction.BatchNumberColumn),Integer)
            End Get
            Set
                Me(Me.m_dtTransaction.BatchNumberColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' The value comes back as a Date, with no time zone handling in the wrapper itself.
        ''' </summary>
        Public Property Time() As Date
            Get
                Return CType(Me(Me.m_dtTransaction.TimeColumn),Date)
            End Get
            Set
                Me(Me.m_dtTransaction.TimeColumn) = value
            End Set
        End Property
        
        Public Property CustomerID() As Integer
            Get
                Return CType(Me(Me.m_dtTransaction.CustomerIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtTransaction.CustomerIDColumn) = value
            End Set
        End Property
        
        Public Property CashierID() As Integer
            Get
                Return CType(Me(Me.m_dtTransaction.CashierIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtTransaction.CashierIDColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same pattern as the integer columns, returning the stored Decimal unchanged.
        ''' </summary>
        Public Property Total() As Decimal
            Get
                Return CType(Me(Me.m_dtTransaction.TotalColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtTransaction.TotalColumn) = value
            End Set
        End Property
        
        Public Property SalesTax() As Decimal
            Get
                Return CType(Me(Me.m_dtTransaction.SalesTaxColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtTransaction.SalesTaxColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' String columns follow the same pattern; the getter fails on an unset fresh row instead
        ''' of returning an empty string.
        ''' </summary>
        Public Property Comment() As String
            Get
                Return CType(Me(Me.m_dtTransaction.CommentColumn),String)
            End Get
            Set
                Me(Me.m_dtTransaction.CommentColumn) = value
            End Set
        End Property
        
        Public Property ReferenceNumber() As String
            Get
                Return CType(Me(Me.m_dtTransaction.ReferenceNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtTransaction.ReferenceNumberColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' The only accessor that catches the cast failure. When the column holds DBNull, the
        ''' InvalidCastException is rethrown as a StrongTypingException wrapping it, so callers
        ''' should test IsDBTimeStampNull first.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try 
                    Return CType(Me(Me.m_dtTransaction.DBTimeStampColumn),Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtTransaction.DBTimeStampColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Returns True for a fresh row until a byte array is assigned, and again after
        ''' SetDBTimeStampNull.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtTransaction.DBTimeStampColumn)
        End Function
        
        ''' <summary>
        ''' Stores DBNull, which this column accepts. Writing DBNull into the other columns would be
        ''' rejected because they disallow it.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtTransaction.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Property Status() As Integer
            Get
                Return CType(Me(Me.m_dtTransaction.StatusColumn),Integer)
            End Get
            Set
                Me(Me.m_dtTransaction.StatusColumn) = value
            End Set
        End Property
        
        Public Property ExchangeID() As Integer
            Get
                Return CType(Me(Me.m_dtTransaction.ExchangeIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtTransaction.ExchangeIDColumn) = value
            End Set
        End Property
        
        Public Property ChannelType() As Integer
            Get
                Return CType(Me(Me.m_dtTransaction.ChannelTypeColumn),Integer)
            End Get
            Set
                Me(Me.m_dtTransaction.ChannelTypeColumn) = value
            End Set
        End Property
        
        Public Property RecallID() As Integer
            Get
                Return CType(Me(Me.m_dtTransaction.RecallIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtTransaction.RecallIDColumn) = value
            End Set
        End Property
        
        Public Property RecallType() As Integer
            Get
                Return CType(Me(Me.m_dtTransaction.RecallTypeColumn),Integer)
            End Get
            Set
                Me(Me.m_dtTransaction.RecallTypeColumn) = value
            End Set
        End Property
        
        Public Property MRSUploaded() As Boolean
            Get
                Return CType(Me(Me.m_dtTransaction.MRSUploadedColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtTransaction.MRSUploadedColumn) = value
            End Set
        End Property
    End Class
    
End Class

''' <summary>
''' Typed DataSet around one clsDtTransaction table named "Transaction". Its constructors, XML
''' reading and cloning all end by pointing dtTransaction back at that table through InitVars.
''' </summary>
Friend Class clsDsTransaction
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' The cached Transaction table. InitVars refreshes it after deserialization, XML reads, Clone
    ''' and table or relation removal, and it becomes Nothing if no table of that name remains.
    ''' </summary>
    Private dtTransaction As clsDbTransaction.clsDtTransaction
    
    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode; it starts at IncludeSchema, and
    ''' InitClass assigns it again.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' IncludeSchema path: the schema is loaded into a scratch DataSet and its Transaction
        ' table is passed to the typed table's constructor. The dataset-level settings are then
        ' copied, and Merge with MissingSchemaAction.Add brings in any further tables. The other
        ' path reads the schema straight into this DataSet.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("Transaction")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTransaction.clsDtTransaction(ds.Tables("Transaction")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized data after the schema is in place, and only then are the
        ' SchemaChanged handlers attached.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Transaction() As clsDbTransaction.clsDtTransaction
        Get
            Return Me.dtTransaction
        End Get
    End Property
    
    ''' <summary>
    ''' The override exposes the mode to designers, and Clone copies it explicitly onto the new
    ''' instance.
    ''' </summary>
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible),  _
     Global.System.ComponentModel.Browsable(true)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shadows only to hide Tables from designer serialization; it returns the base collection
    ''' unchanged.
    ''' </summary>
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    ''' <summary>
    ''' Same for Relations: the base collection, hidden from designer serialization.
    ''' </summary>
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' After the base Clone, InitVars re-reads the clone's own Transaction table, so the
        ' clone's Transaction property returns that table.
        Dim cln As clsDsTransaction = CType(MyBase.Clone,clsDsTransaction)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("Transaction")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTransaction.clsDtTransaction(ds.Tables("Transaction")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        ' The schema is written to memory and parsed back. Resetting Position to 0 is required,
        ' because the reader would otherwise start at the end of the stream and find nothing.
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.dtTransaction = CType(MyBase.Tables("Transaction"),clsDbTransaction.clsDtTransaction)
        If (initTable = true) Then
            If (Not (Me.dtTransaction) Is Nothing) Then
                Me.dtTransaction.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub InitClass()
        Me.DataSetName = "Transaction"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Transaction.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtTransaction = New clsDbTransaction.clsDtTransaction
        MyBase.Tables.Add(Me.dtTransaction)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Function ShouldSerializeTransaction() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsTransaction = New clsDsTransaction
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Each stored schema under that namespace is written to s2 and compared with s1. Lengths
        ' must match first; for example, two 1200-byte streams are then read in step, and Return
        ' type is reached when s1's position gets to 1200.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    ' Emptying s2 before each candidate keeps bytes from the previous candidate
                    ' out of the length test.
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        ' The loop has no body because ReadByte advances both streams, and the
                        ' comparison happens in the condition.
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                ' These close calls run in Finally, so both streams are closed whether the loop
                ' ends normally or through the early Return.
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        ' Reached when the namespace is absent from xs or no stored schema matched byte for byte.
        xs.Add(dsSchema)
        Return type
    End Function
    
    Public Delegate Sub TransactionRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTransaction.clsDtTransactionRowChangeEventArgs)
End Class
