' Defines the typed table, row and event-args types for time-clock records, nested inside
' clsDbTimeClock. The table creates seven columns in InitClass with fixed types and nullability,
' and InitVars rebinds its column fields by name when the columns already exist. Rows are built
' through NewRowFromBuilder, which is why every row can be cast to clsDrTimeClock. Each row caches
' its table and reads cells through the table's column accessors. Row change and delete
' notifications are re-raised as typed events that carry the typed row and its action.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbTimeClock

    Partial Friend Class clsDtTimeClock
        Inherits TypedTableBase(Of clsDrTimeClock)

        ''' <summary>
        ''' Each field is set when InitClass creates its column, or when InitVars finds a column by
        ''' name; InitVars leaves a field Nothing if that name is absent.
        ''' </summary>
        Private m_dcStoreID As DataColumn
        Private m_dcID As DataColumn
        Private m_dcCashierID As DataColumn
        Private m_dcTimeIn As DataColumn
        Private m_dcTimeOut As DataColumn
        Private m_dcBatchNumber As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        ''' <summary>
        ''' These typed events fire after the base DataTable events for the same change.
        ''' </summary>
        Public Event TimeClockRowChanging As TimeClockRowChangeEventHandler
        Public Event TimeClockRowChanged As TimeClockRowChangeEventHandler
        Public Event TimeClockRowDeleting As TimeClockRowChangeEventHandler
        Public Event TimeClockRowDeleted As TimeClockRowChangeEventHandler

        Protected Overrides Function CreateInstance() As DataTable
            ' DataTable calls CreateInstance when it needs a new table of the same type, for
            ' example in Clone, so copies stay typed.
            Return New clsDtTimeClock()
        End Function

        Friend Sub InitVars()
            ' The lookup is by column name, so a column renamed or missing in loaded data leaves
            ' its field Nothing.
            Me.m_dcStoreID = Me.Columns("StoreID")
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcCashierID = Me.Columns("CashierID")
            Me.m_dcTimeIn = Me.Columns("TimeIn")
            Me.m_dcTimeOut = Me.Columns("TimeOut")
            Me.m_dcBatchNumber = Me.Columns("BatchNumber")
            Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
        End Sub

        Private Sub InitClass()
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            ' StoreID, ID, CashierID, TimeIn and BatchNumber reject DBNull. Only TimeOut and
            ' DBTimeStamp allow it, which is why only those two have Is…Null and Set…Null helpers
            ' on the row.
            Me.m_dcStoreID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcStoreID)
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcID)
            Me.m_dcCashierID = New DataColumn("CashierID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcCashierID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcCashierID)
            Me.m_dcTimeIn = New DataColumn("TimeIn", GetType(Date), Nothing, System.Data.MappingType.Element)
            Me.m_dcTimeIn.AllowDBNull = False
            Me.Columns.Add(Me.m_dcTimeIn)
            Me.m_dcTimeOut = New DataColumn("TimeOut", GetType(Date), Nothing, System.Data.MappingType.Element)
            Me.m_dcTimeOut.AllowDBNull = True
            Me.Columns.Add(Me.m_dcTimeOut)
            Me.m_dcBatchNumber = New DataColumn("BatchNumber", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcBatchNumber.AllowDBNull = False
            Me.Columns.Add(Me.m_dcBatchNumber)
            ' Stored as a byte array, with no length or format imposed by the column.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        Public Function NewTimeClockRow() As clsDrTimeClock
            ' NewRow goes through NewRowFromBuilder, so this cast succeeds. The row stays detached
            ' until it is added to Rows.
            Return CType(Me.NewRow, clsDrTimeClock)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrTimeClock(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrTimeClock)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            ' The base handler runs first. The cast is valid because every row of this table is
            ' created as a clsDrTimeClock.
            MyBase.OnRowChanged(e)
            RaiseEvent TimeClockRowChanged(Me, New clsDtTimeClockRowChangeEventArgs(CType(e.Row, clsDrTimeClock), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent TimeClockRowChanging(Me, New clsDtTimeClockRowChangeEventArgs(CType(e.Row, clsDrTimeClock), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent TimeClockRowDeleted(Me, New clsDtTimeClockRowChangeEventArgs(CType(e.Row, clsDrTimeClock), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent TimeClockRowDeleting(Me, New clsDtTimeClockRowChangeEventArgs(CType(e.Row, clsDrTimeClock), e.Action))
        End Sub

        Public Sub RemoveTimeClockRow(ByVal row As clsDrTimeClock)
            ' Rows.Remove detaches the row at once instead of marking it Deleted, so the row is
            ' not kept as a pending deletion.
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub TimeClockRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTimeClockRowChangeEventArgs)

    End Class

    Friend Class clsDrTimeClock
        Inherits DataRow

        Private m_dtTimeClock As clsDtTimeClock

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cached once, because the row's Table reference is fixed by the
            ' builder.
            Me.m_dtTimeClock = CType(Me.Table, clsDtTimeClock)
        End Sub

        Public Property StoreID() As Integer
            Get
                ' CType of DBNull to Integer throws InvalidCastException, so a new row must have
                ' this value set before it is read.
                Return CType(Me(Me.m_dtTimeClock.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTimeClock.StoreIDColumn) = value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtTimeClock.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTimeClock.IDColumn) = value
            End Set
        End Property

        Public Property CashierID() As Integer
            Get
                Return CType(Me(Me.m_dtTimeClock.CashierIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTimeClock.CashierIDColumn) = value
            End Set
        End Property

        Public Property TimeIn() As Date
            Get
                Return CType(Me(Me.m_dtTimeClock.TimeInColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtTimeClock.TimeInColumn) = value
            End Set
        End Property

        Public Property TimeOut() As Date
            Get
                Try
                    ' A DBNull cell makes CType throw; the exception is rethrown as
                    ' StrongTypingException. Check IsTimeOutNull before reading.
                    Return CType(Me(Me.m_dtTimeClock.TimeOutColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'TimeOut' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtTimeClock.TimeOutColumn) = value
            End Set
        End Property

        Public Function IsTimeOutNull() As Boolean
            Return Me.IsNull(Me.m_dtTimeClock.TimeOutColumn)
        End Function

        Public Sub SetTimeOutNull()
            ' TimeOut cannot be cleared through the Date setter, so this is the only way to store
            ' DBNull in it.
            Me(Me.m_dtTimeClock.TimeOutColumn) = System.Convert.DBNull
        End Sub

        Public Property BatchNumber() As Integer
            Get
                Return CType(Me(Me.m_dtTimeClock.BatchNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTimeClock.BatchNumberColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    ' Follows the same DBNull rule as TimeOut: check IsDBTimeStampNull before
                    ' reading.
                    Return CType(Me(Me.m_dtTimeClock.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtTimeClock.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtTimeClock.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtTimeClock.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction. Both are set only in the constructor and
    ''' exposed read-only.
    ''' </summary>
    Friend Class clsDtTimeClockRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrTimeClock
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrTimeClock, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrTimeClock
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
