' Defines a strongly typed ADO.NET table for order history records, its typed row, and the
' arguments for its typed row events, all nested in clsDbOrderHistory. The table class builds a
' fixed ten-column schema and keeps a reference to each column. The row class uses those
' references to read and write fields by column object instead of by name. NewRowFromBuilder makes
' every NewRow call produce the typed row. Each base row event is raised again as a typed event
' carrying a clsDtOrderHistoryRowChangeEventArgs. Any path that rebuilds the columns, such as
' deserialization or Clone, must call InitVars afterwards so the column references point at the
' columns the table now holds.
Partial Friend NotInheritable Class clsDbOrderHistory

    Partial Friend Class clsDtOrderHistory
        Inherits Global.System.Data.TypedTableBase(Of clsDrOrderHistory)

        ''' <summary>
        ''' Builds an empty table with the full schema. InitClass runs between BeginInit and
        ''' EndInit, so the columns are added as one initialization.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "OrderHistory"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from an existing table: case sensitivity, locale and
        ''' namespace are copied only when they differ from the owning DataSet's values, so matching
        ''' ones stay inherited. The table must belong to a DataSet, because its DataSet properties
        ''' are read directly. No columns or rows are copied, and InitVars is not called here.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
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
        ''' The base constructor restores the serialized columns and rows. InitVars then binds the
        ''' column fields to the restored columns by name, because InitClass does not run on this
        ''' path.
        ''' </summary>
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As Global.System.Data.DataColumn
            Get
                Return m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property BatchNumberColumn() As Global.System.Data.DataColumn
            Get
                Return m_dcBatchNumber
            End Get
        End Property

        Public ReadOnly Property DateColumn() As Global.System.Data.DataColumn
            Get
                Return m_dcDate
            End Get
        End Property

        Public ReadOnly Property OrderIDColumn() As Global.System.Data.DataColumn
            Get
                Return m_dcOrderID
            End Get
        End Property

        Public ReadOnly Property CashierIDColumn() As Global.System.Data.DataColumn
            Get
                Return m_dcCashierID
            End Get
        End Property

        Public ReadOnly Property DeltaDepositColumn() As Global.System.Data.DataColumn
            Get
                Return m_dcDeltaDeposit
            End Get
        End Property

        Public ReadOnly Property TransactionNumberColumn() As Global.System.Data.DataColumn
            Get
                Return m_dcTransactionNumber
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As Global.System.Data.DataColumn
            Get
                Return m_dcComment
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As Global.System.Data.DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at the given position to the typed row. The cast succeeds because
        ''' NewRowFromBuilder makes every row of this table a clsDrOrderHistory. An index outside 0
        ''' to Count - 1 fails inside Rows.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrOrderHistory
            Get
                Return CType(Me.Rows(index), clsDrOrderHistory)
            End Get
        End Property

        Public Overloads Sub AddOrderHistoryRow(ByVal row As clsDrOrderHistory)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Creates a typed row, fills it from the arguments and adds it in one call. DBTimeStamp
        ''' has no argument and keeps its default. Columns that reject DBNull are checked when the
        ''' row is added.
        ''' </summary>
        Public Overloads Function AddOrderHistoryRow(ByVal ID As Integer, ByVal StoreID As Integer, ByVal BatchNumber As Integer, ByVal [Date] As Date, ByVal OrderID As Integer, ByVal CashierID As Integer, ByVal DeltaDeposit As Decimal, ByVal TransactionNumber As Integer, ByVal Comment As String) As clsDrOrderHistory
            Dim rowclsDrOrderHistory As clsDrOrderHistory = CType(Me.NewRow, clsDrOrderHistory)
            ' The array order must match the order in which InitClass adds the columns. ID goes to
            ' column 0 and Comment to column 8, so reordering either side silently puts values in
            ' the wrong fields.
            Dim columnValuesArray() As Object = New Object() {ID, StoreID, BatchNumber, [Date], OrderID, CashierID, DeltaDeposit, TransactionNumber, Comment}
            rowclsDrOrderHistory.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrOrderHistory)
            Return rowclsDrOrderHistory
        End Function

        ''' <summary>
        ''' The clone's columns come from the base cloning process. InitVars rebinds the clone's
        ''' column fields by name, so its column properties refer to its own columns and not to
        ''' another table's.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As clsDtOrderHistory = CType(MyBase.Clone, clsDtOrderHistory)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The base class calls this whenever it needs a new table of the same kind, for example
        ''' while cloning, so copies stay clsDtOrderHistory rather than plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New clsDtOrderHistory()
        End Function

        ''' <summary>
        ''' Looks up each column by its schema name. If a name is absent, the field becomes Nothing,
        ''' and any row property that uses that column then fails when it indexes the row.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcBatchNumber = MyBase.Columns("BatchNumber")
            Me.m_dcDate = MyBase.Columns("Date")
            Me.m_dcOrderID = MyBase.Columns("OrderID")
            Me.m_dcCashierID = MyBase.Columns("CashierID")
            Me.m_dcDeltaDeposit = MyBase.Columns("DeltaDeposit")
            Me.m_dcTransactionNumber = MyBase.Columns("TransactionNumber")
            Me.m_dcComment = MyBase.Columns("Comment")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' Defines the schema once: ten columns in a fixed order, each mapped as an XML element.
        ''' Every column except DBTimeStamp rejects DBNull, so a row can only be added once those
        ''' nine fields hold values.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcStoreID = New Global.System.Data.DataColumn("StoreID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcBatchNumber = New Global.System.Data.DataColumn("BatchNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcBatchNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBatchNumber)
            Me.m_dcDate = New Global.System.Data.DataColumn("Date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDate.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDate)
            Me.m_dcOrderID = New Global.System.Data.DataColumn("OrderID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcOrderID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOrderID)
            Me.m_dcCashierID = New Global.System.Data.DataColumn("CashierID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCashierID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCashierID)
            Me.m_dcDeltaDeposit = New Global.System.Data.DataColumn("DeltaDeposit", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDeltaDeposit.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDeltaDeposit)
            Me.m_dcTransactionNumber = New Global.System.Data.DataColumn("TransactionNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTransactionNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTransactionNumber)
            Me.m_dcComment = New Global.System.Data.DataColumn("Comment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcComment.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcComment)
            ' DBTimeStamp is a byte array and is the only nullable column. AddOrderHistoryRow
            ' never sets it, so it stays DBNull until assigned directly.
            Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        ''' <summary>
        ''' Returns a detached row with this table's schema. It is not part of Rows until it is
        ''' passed to AddOrderHistoryRow, and its non-nullable fields hold DBNull until they are
        ''' set.
        ''' </summary>
        Public Function NewOrderHistoryRow() As clsDrOrderHistory
            Return CType(Me.NewRow, clsDrOrderHistory)
        End Function

        ''' <summary>
        ''' The base NewRow routes through here, which is why the casts to clsDrOrderHistory in
        ''' Item, AddOrderHistoryRow and NewOrderHistoryRow are valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrOrderHistory(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrOrderHistory)
        End Function

        ''' <summary>
        ''' The base notification runs first, so handlers of the untyped RowChanged event see the
        ''' change before OrderHistoryRowChanged is raised with the same row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent OrderHistoryRowChanged(Me, New clsDtOrderHistoryRowChangeEventArgs(CType(e.Row, clsDrOrderHistory), e.Action))
        End Sub

        ''' <summary>
        ''' Runs before the change is committed, so an exception thrown by a handler of
        ''' OrderHistoryRowChanging propagates out of the operation that caused the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent OrderHistoryRowChanging(Me, New clsDtOrderHistoryRowChangeEventArgs(CType(e.Row, clsDrOrderHistory), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent OrderHistoryRowDeleted(Me, New clsDtOrderHistoryRowChangeEventArgs(CType(e.Row, clsDrOrderHistory), e.Action))
        End Sub

        ''' <summary>
        ''' Raised while the row still holds its current values, unlike OrderHistoryRowDeleted,
        ''' which follows the deletion.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent OrderHistoryRowDeleting(Me, New clsDtOrderHistoryRowChangeEventArgs(CType(e.Row, clsDrOrderHistory), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row from Rows entirely rather than marking it deleted.
        ''' </summary>
        Public Sub RemoveOrderHistoryRow(ByVal row As clsDrOrderHistory)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub OrderHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtOrderHistoryRowChangeEventArgs)
    End Class

    ''' <summary>
    ''' Typed view of one order history record. Each property indexes the underlying DataRow by the
    ''' column object that the owning table exposes.
    ''' </summary>
    Friend Class clsDrOrderHistory
        Inherits Global.System.Data.DataRow

        Private m_dtOrderHistory As clsDtOrderHistory

        ''' <summary>
        ''' The builder comes from the table's NewRow, so Me.Table is already the owning
        ''' clsDtOrderHistory. Caching the cast here avoids repeating it on every property access.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            m_dtOrderHistory = CType(Me.Table, clsDtOrderHistory)
        End Sub

        ''' <summary>
        ''' Reading a field that still holds DBNull, for example on a detached row from
        ''' NewOrderHistoryRow before it is filled, makes the Integer cast throw
        ''' InvalidCastException. The same applies to every non-nullable property below.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(m_dtOrderHistory.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtOrderHistory.IDColumn) = Value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(m_dtOrderHistory.StoreIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtOrderHistory.StoreIDColumn) = Value
            End Set
        End Property

        Public Property BatchNumber() As Integer
            Get
                Return CType(Me(m_dtOrderHistory.BatchNumberColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtOrderHistory.BatchNumberColumn) = Value
            End Set
        End Property

        Public Property [Date]() As Date
            Get
                Return CType(Me(m_dtOrderHistory.DateColumn), Date)
            End Get
            Set(ByVal Value As Date)
                Me(m_dtOrderHistory.DateColumn) = Value
            End Set
        End Property

        Public Property OrderID() As Integer
            Get
                Return CType(Me(m_dtOrderHistory.OrderIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtOrderHistory.OrderIDColumn) = Value
            End Set
        End Property

        Public Property CashierID() As Integer
            Get
                Return CType(Me(m_dtOrderHistory.CashierIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtOrderHistory.CashierIDColumn) = Value
            End Set
        End Property

        Public Property DeltaDeposit() As Decimal
            Get
                Return CType(Me(m_dtOrderHistory.DeltaDepositColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtOrderHistory.DeltaDepositColumn) = Value
            End Set
        End Property

        Public Property TransactionNumber() As Integer
            Get
                Return CType(Me(m_dtOrderHistory.TransactionNumberColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtOrderHistory.TransactionNumberColumn) = Value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return CType(Me(m_dtOrderHistory.CommentColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(m_dtOrderHistory.CommentColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' DBTimeStamp may legitimately be DBNull, so the failed cast is rethrown as a
        ''' StrongTypingException that keeps the original exception as its inner exception. Callers
        ''' should check IsDBTimeStampNull before reading this property.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(m_dtOrderHistory.DBTimeStampColumn), Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                Me(m_dtOrderHistory.DBTimeStampColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Tests the column through the base row's IsNull, so it never throws for a DBNull value
        ''' the way the DBTimeStamp getter does.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(m_dtOrderHistory.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Assigns DBNull through the row indexer. The typed setter cannot express this because it
        ''' only takes a byte array.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(m_dtOrderHistory.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction of a base row event to the typed row events, so
    ''' handlers can use the row without casting it.
    ''' </summary>
    Friend Class clsDtOrderHistoryRowChangeEventArgs
        Inherits Global.System.EventArgs

        Private eventRow As clsDrOrderHistory
        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrOrderHistory, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrOrderHistory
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
