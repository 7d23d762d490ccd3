' Defines a strongly typed table of voucher entry rows, its typed row class and the argument type
' for its row events. A new table adds its ten columns in InitClass; a deserialized or cloned
' table instead rebinds its column fields by name in InitVars. Each typed row caches its owning
' table once and reads every column through that table's column fields, so the fields must be
' bound before any row is built. The overridden row notification methods call the base handler
' first and then raise a typed event carrying the row and its action. AddVoucherEntryRow fills
' values by position, so its array must follow the column order set in InitClass.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbVoucherEntry
        
    Partial Friend Class clsDtVoucherEntry
        Inherits System.Data.TypedTableBase(Of clsDrVoucherEntry)
        
        ''' <summary>
        ''' The column fields are assigned either by InitClass, which creates the columns, or by
        ''' InitVars, which looks them up by name on an existing schema. Every typed row accessor
        ''' goes through these fields.
        ''' </summary>
        Private m_dcID As System.Data.DataColumn
        
        Private m_dcStoreID As System.Data.DataColumn
        
        Private m_dcVoucherID As System.Data.DataColumn
        
        Private m_dcTransactionEntryID As System.Data.DataColumn
        
        Private m_dcTenderEntryID As System.Data.DataColumn
        
        Private m_dcDate As System.Data.DataColumn
        
        Private m_dcAmount As System.Data.DataColumn
        
        Private m_dcDBTimeStamp As System.Data.DataColumn
        
        Private m_dcTransactionNumber As System.Data.DataColumn
        
        Private m_dcvoucheronlineID As System.Data.DataColumn
        
        ''' <summary>
        ''' BeginInit and EndInit bracket InitClass so that all the columns are added to the table
        ''' in one initialization pass.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "VoucherEntry"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' CaseSensitive, Locale and Namespace are copied only where they differ from the source's
        ''' DataSet, which leaves them otherwise unset here. This path adds no columns and does not
        ''' call InitVars. The source table must belong to a DataSet, or the comparisons throw a
        ''' NullReferenceException.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)
            MyBase.New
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
        ''' The base constructor restores the serialized columns, and InitVars then binds the fields
        ''' to them. Calling InitClass here instead would try to add columns whose names already
        ''' exist, which throws a DuplicateNameException.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property IDColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property
        
        Public ReadOnly Property StoreIDColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property
        
        Public ReadOnly Property VoucherIDColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcVoucherID
            End Get
        End Property
        
        Public ReadOnly Property TransactionEntryIDColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcTransactionEntryID
            End Get
        End Property
        
        Public ReadOnly Property TenderEntryIDColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcTenderEntryID
            End Get
        End Property
        
        Public ReadOnly Property DateColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcDate
            End Get
        End Property
        
        Public ReadOnly Property AmountColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcAmount
            End Get
        End Property
        
        Public ReadOnly Property DBTimeStampColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property
        
        Public ReadOnly Property TransactionNumberColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcTransactionNumber
            End Get
        End Property
        
        Public ReadOnly Property voucheronlineIDColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcvoucheronlineID
            End Get
        End Property
        
        ''' <summary>
        ''' Rows.Count also counts rows marked Deleted that have not yet been accepted. For example,
        ''' a table with three rows where one has been deleted still reports 3 until AcceptChanges
        ''' runs.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' The cast holds because NewRowFromBuilder makes every row of this table a
        ''' clsDrVoucherEntry. An index outside 0 to Count - 1 throws from the Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrVoucherEntry
            Get
                Return CType(Me.Rows(index),clsDrVoucherEntry)
            End Get
        End Property
        
        ''' <summary>
        ''' These four events are raised by the On* overrides below, each after the base class has
        ''' handled the same notification.
        ''' </summary>
        Public Event VoucherEntryRowChanging As VoucherEntryRowChangeEventHandler
        
        Public Event VoucherEntryRowChanged As VoucherEntryRowChangeEventHandler
        
        Public Event VoucherEntryRowDeleting As VoucherEntryRowChangeEventHandler
        
        Public Event VoucherEntryRowDeleted As VoucherEntryRowChangeEventHandler
        
        ''' <summary>
        ''' The row must have been created by this table's NewRow or NewVoucherEntryRow. Adding a
        ''' row that belongs to another table, or one already added, throws an ArgumentException.
        ''' </summary>
        Public Overloads Sub AddVoucherEntryRow(ByVal row As clsDrVoucherEntry)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' The array positions follow the InitClass order: ID, StoreID, VoucherID,
        ''' TransactionEntryID, TenderEntryID, Date, Amount, DBTimeStamp, TransactionNumber,
        ''' voucheronlineID. The eighth slot is Nothing, so DBTimeStamp takes its default, which is
        ''' DBNull for that column.
        ''' </summary>
        Public Overloads Function AddVoucherEntryRow(ByVal ID As Integer, ByVal StoreID As Integer, ByVal VoucherID As Integer, ByVal TransactionEntryID As Integer, ByVal TenderEntryID As Integer, ByVal [Date] As Date, ByVal Amount As Decimal, ByVal TransactionNumber As Integer, ByVal voucheronlineID As Integer) As clsDrVoucherEntry
            Dim rowVoucherEntryRow As clsDrVoucherEntry = CType(Me.NewRow,clsDrVoucherEntry)
            Dim columnValuesArray() As Object = New Object() {ID, StoreID, VoucherID, TransactionEntryID, TenderEntryID, [Date], Amount, Nothing, TransactionNumber, voucheronlineID}
            ' ItemArray is filled before Rows.Add because adding the row checks the nine columns
            ' that reject DBNull. Any of them left empty would raise a NoNullAllowedException.
            rowVoucherEntryRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowVoucherEntryRow)
            Return rowVoucherEntryRow
        End Function
        
        ''' <summary>
        ''' The base Clone builds the copy through CreateInstance and then copies the schema, so the
        ''' copy's column objects may differ from those the field values point to. InitVars rebinds
        ''' the fields by name on the copy.
        ''' </summary>
        Public Overrides Function Clone() As System.Data.DataTable
            Dim cln As clsDtVoucherEntry = CType(MyBase.Clone,clsDtVoucherEntry)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' Returning this class lets the base Clone and Copy produce a typed table rather than a
        ''' plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As System.Data.DataTable
            Return New clsDtVoucherEntry()
        End Function
        
        ''' <summary>
        ''' Each lookup is by exact column name. A name missing from the schema leaves its field
        ''' Nothing, and any row accessor that uses that field would then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcVoucherID = MyBase.Columns("VoucherID")
            Me.m_dcTransactionEntryID = MyBase.Columns("TransactionEntryID")
            Me.m_dcTenderEntryID = MyBase.Columns("TenderEntryID")
            Me.m_dcDate = MyBase.Columns("Date")
            Me.m_dcAmount = MyBase.Columns("Amount")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcTransactionNumber = MyBase.Columns("TransactionNumber")
            Me.m_dcvoucheronlineID = MyBase.Columns("voucheronlineID")
        End Sub
        
        ''' <summary>
        ''' Columns are added in the order AddVoucherEntryRow relies on. Every column except
        ''' DBTimeStamp rejects DBNull and none has a default value, so a row must set all nine of
        ''' those columns before it is added.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New System.Data.DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcStoreID = New System.Data.DataColumn("StoreID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcVoucherID = New System.Data.DataColumn("VoucherID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcVoucherID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcVoucherID)
            Me.m_dcTransactionEntryID = New System.Data.DataColumn("TransactionEntryID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcTransactionEntryID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTransactionEntryID)
            Me.m_dcTenderEntryID = New System.Data.DataColumn("TenderEntryID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcTenderEntryID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTenderEntryID)
            Me.m_dcDate = New System.Data.DataColumn("Date", GetType(Date), Nothing, System.Data.MappingType.Element)
            Me.m_dcDate.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcDate)
            Me.m_dcAmount = New System.Data.DataColumn("Amount", GetType(Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcAmount.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcAmount)
            ' DBTimeStamp is the only nullable column, which is why the row class offers
            ' IsDBTimeStampNull and SetDBTimeStampNull for it alone.
            Me.m_dcDBTimeStamp = New System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcTransactionNumber = New System.Data.DataColumn("TransactionNumber", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcTransactionNumber.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTransactionNumber)
            Me.m_dcvoucheronlineID = New System.Data.DataColumn("voucheronlineID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcvoucheronlineID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcvoucheronlineID)
        End Sub
        
        ''' <summary>
        ''' The returned row is detached: it has no place in Rows until it is passed to
        ''' AddVoucherEntryRow or Rows.Add.
        ''' </summary>
        Public Function NewVoucherEntryRow() As clsDrVoucherEntry
            Return CType(Me.NewRow,clsDrVoucherEntry)
        End Function
        
        ''' <summary>
        ''' The base NewRow calls this override, which is what makes every row of the table a
        ''' clsDrVoucherEntry for the casts in Item and in the event overrides.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New clsDrVoucherEntry(builder)
        End Function
        
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrVoucherEntry)
        End Function
        
        ''' <summary>
        ''' The base handler runs first, so ordinary RowChanged subscribers are notified before the
        ''' typed VoucherEntryRowChanged event fires.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent VoucherEntryRowChanged(Me, New clsDtVoucherEntryRowChangeEventArgs(CType(e.Row,clsDrVoucherEntry), e.Action))
        End Sub
        
        ''' <summary>
        ''' Changing fires before the change takes effect. The typed event follows the base handler
        ''' in the same way as the other three overrides.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent VoucherEntryRowChanging(Me, New clsDtVoucherEntryRowChangeEventArgs(CType(e.Row,clsDrVoucherEntry), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent VoucherEntryRowDeleted(Me, New clsDtVoucherEntryRowChangeEventArgs(CType(e.Row,clsDrVoucherEntry), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent VoucherEntryRowDeleting(Me, New clsDtVoucherEntryRowChangeEventArgs(CType(e.Row,clsDrVoucherEntry), e.Action))
        End Sub
        
        ''' <summary>
        ''' Rows.Remove takes the row out of the collection at once instead of marking it Deleted.
        ''' As a result, the row does not remain in the table as a pending delete.
        ''' </summary>
        Public Sub RemoveVoucherEntryRow(ByVal row As clsDrVoucherEntry)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' This is the handler signature shared by all four typed row events.
        ''' </summary>
        Public Delegate Sub VoucherEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtVoucherEntryRowChangeEventArgs)
        
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrVoucherEntry
        Inherits System.Data.DataRow
        
        ''' <summary>
        ''' The owning table is cached once when the row is built and is used by every property to
        ''' reach its column object.
        ''' </summary>
        Private m_dtVoucherEntry As clsDtVoucherEntry
        
        ''' <summary>
        ''' The builder has already attached the row to its table, so Me.Table is available here.
        ''' The cast succeeds because only clsDtVoucherEntry creates these rows.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtVoucherEntry = CType(Me.Table,clsDtVoucherEntry)
        End Sub
        
        Public Property ID() As Integer
            Get
                ' The non-nullable properties cast the stored value directly. Reading a column
                ' that still holds DBNull, such as in a new row not yet filled, throws an
                ' InvalidCastException.
                Return CType(Me(Me.m_dtVoucherEntry.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtVoucherEntry.IDColumn) = value
            End Set
        End Property
        
        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtVoucherEntry.StoreIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtVoucherEntry.StoreIDColumn) = value
            End Set
        End Property
        
        Public Property VoucherID() As Integer
            Get
                Return CType(Me(Me.m_dtVoucherEntry.VoucherIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtVoucherEntry.VoucherIDColumn) = value
            End Set
        End Property
        
        Public Property TransactionEntryID() As Integer
            Get
                Return CType(Me(Me.m_dtVoucherEntry.TransactionEntryIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtVoucherEntry.TransactionEntryIDColumn) = value
            End Set
        End Property
        
        Public Property TenderEntryID() As Integer
            Get
                Return CType(Me(Me.m_dtVoucherEntry.TenderEntryIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtVoucherEntry.TenderEntryIDColumn) = value
            End Set
        End Property
        
        Public Property [Date]() As Date
            Get
                Return CType(Me(Me.m_dtVoucherEntry.DateColumn),Date)
            End Get
            Set
                Me(Me.m_dtVoucherEntry.DateColumn) = value
            End Set
        End Property
        
        Public Property Amount() As Decimal
            Get
                Return CType(Me(Me.m_dtVoucherEntry.AmountColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtVoucherEntry.AmountColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Unlike the other getters, this one turns the InvalidCastException raised by a DBNull
        ''' value into a StrongTypingException. Callers should check IsDBTimeStampNull first.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try 
                    Return CType(Me(Me.m_dtVoucherEntry.DBTimeStampColumn),Byte())
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtVoucherEntry.DBTimeStampColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' This is the safe test to use before reading DBTimeStamp, because that getter throws when
        ''' the column holds DBNull.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtVoucherEntry.DBTimeStampColumn)
        End Function
        
        ''' <summary>
        ''' Convert.DBNull is DBNull.Value, which this nullable column accepts.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtVoucherEntry.DBTimeStampColumn) = System.Convert.DBNull
        End Sub
        
        Public Property TransactionNumber() As Integer
            Get
                Return CType(Me(Me.m_dtVoucherEntry.TransactionNumberColumn),Integer)
            End Get
            Set
                Me(Me.m_dtVoucherEntry.TransactionNumberColumn) = value
            End Set
        End Property
        
        Public Property voucheronlineID() As Integer
            Get
                Return CType(Me(Me.m_dtVoucherEntry.voucheronlineIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtVoucherEntry.voucheronlineIDColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtVoucherEntryRowChangeEventArgs
        Inherits System.EventArgs
        
        ''' <summary>
        ''' The row and action are fixed when the arguments are constructed and are exposed only
        ''' through read-only properties.
        ''' </summary>
        Private eventRow As clsDrVoucherEntry
        
        Private eventAction As System.Data.DataRowAction
        
        ''' <summary>
        ''' The table's On* overrides build one of these for each notification, passing the row cast
        ''' to the typed class and the action taken from the base arguments.
        ''' </summary>
        Public Sub New(ByVal changedRow As clsDrVoucherEntry, ByVal rowAction As System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = changedRow
            Me.eventAction = rowAction
        End Sub
        
        Public ReadOnly Property Row() As clsDrVoucherEntry
            Get
                Return Me.eventRow
            End Get
        End Property
        
        ''' <summary>
        ''' The action tells handlers what kind of change occurred, for example Add when a row joins
        ''' the table or Delete when it is deleted.
        ''' </summary>
        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
End Class
