' Defines a strongly typed DataTable for MRS_Sync records, the DataRow subclass it produces and
' the event-argument type it raises, all nested in clsDbMRS_Sync. The table builds four
' non-nullable columns in InitClass and caches them in fields, and every typed row getter and
' setter reads those fields, so they must be bound before rows are used. DataTable creates its
' rows through NewRowFromBuilder, which is why NewRow, NewMRS_SyncRow and both AddMRS_SyncRow
' overloads can cast their results to clsDrMRS_Sync. Each row-change hook first lets DataTable
' raise its untyped event and then raises the matching typed event carrying the same row and
' action.
Partial Friend NotInheritable Class clsDbMRS_Sync

    Partial Friend Class clsDtMRS_Sync
        Inherits TypedTableBase(Of clsDrMRS_Sync)

        ''' <summary>
        ''' The column fields are set by InitClass for a new table and by InitVars, which looks
        ''' columns up by name, after cloning or deserialization; the row properties dereference
        ''' them, so they must not be Nothing when rows are read or written.
        ''' </summary>
        Private m_dcSyncID As DataColumn

        Private m_dcMachineName As DataColumn

        Private m_dcTimestamp As DataColumn

        Private m_dcOperation As DataColumn

        ''' <summary>
        ''' InitClass runs between BeginInit and EndInit so the four columns are added while the
        ''' table is in its initialization state.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "MRS_Sync"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from a schema-only table and creates no columns.
        ''' CaseSensitive, Locale and Namespace are copied only where they differ from the source's
        ''' DataSet, so otherwise the table inherits them once added to a DataSet. The source table
        ''' must belong to a DataSet, since its DataSet properties are read. Columns have to be
        ''' added afterwards, as clsDsMRS_Sync does by merging, followed by InitVars.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)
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
        ''' Base deserialization restores the columns and rows, and InitClass does not run on this
        ''' path, so InitVars rebinds the column fields by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property SyncIDColumn() As DataColumn
            Get
                Return Me.m_dcSyncID
            End Get
        End Property

        Public ReadOnly Property MachineNameColumn() As DataColumn
            Get
                Return Me.m_dcMachineName
            End Get
        End Property

        Public ReadOnly Property TimestampColumn() As DataColumn
            Get
                Return Me.m_dcTimestamp
            End Get
        End Property

        Public ReadOnly Property OperationColumn() As DataColumn
            Get
                Return Me.m_dcOperation
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the untyped row. An index outside 0 to Count-1 makes the DataRowCollection indexer
        ''' throw.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrMRS_Sync
            Get
                Return CType(Me.Rows(index), clsDrMRS_Sync)
            End Get
        End Property

        Public Event MRS_SyncRowChanging As MRS_SyncRowChangeEventHandler

        Public Event MRS_SyncRowChanged As MRS_SyncRowChangeEventHandler

        Public Event MRS_SyncRowDeleting As MRS_SyncRowChangeEventHandler

        Public Event MRS_SyncRowDeleted As MRS_SyncRowChangeEventHandler

        Public Overloads Sub AddMRS_SyncRow(ByVal row As clsDrMRS_Sync)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Values are assigned by position, so their order must match the column order set in
        ''' InitClass. For example (7, "PC1", Now, "Insert") puts 7 in SyncID, "PC1" in MachineName,
        ''' Now in Timestamp and "Insert" in Operation. The row is added to the table before it is
        ''' returned.
        ''' </summary>
        Public Overloads Function AddMRS_SyncRow(ByVal SyncID As Integer, ByVal MachineName As String, ByVal Timestamp As Date, ByVal Operation As String) As clsDrMRS_Sync
            Dim rowclsDrMRS_Sync As clsDrMRS_Sync = CType(Me.NewRow, clsDrMRS_Sync)
            Dim columnValuesArray() As Object = New Object() {SyncID, MachineName, Timestamp, Operation}
            rowclsDrMRS_Sync.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrMRS_Sync)
            Return rowclsDrMRS_Sync
        End Function

        ''' <summary>
        ''' The base clone copies the schema into a fresh instance from CreateInstance. InitVars
        ''' then points the column fields at the clone's own columns, found by name.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtMRS_Sync = CType(MyBase.Clone(), clsDtMRS_Sync)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtMRS_Sync()
        End Function

        Friend Sub InitVars()
            Me.m_dcSyncID = MyBase.Columns("SyncID")
            Me.m_dcMachineName = MyBase.Columns("MachineName")
            Me.m_dcTimestamp = MyBase.Columns("Timestamp")
            Me.m_dcOperation = MyBase.Columns("Operation")
        End Sub

        ''' <summary>
        ''' Every column refuses DBNull, so a row that still holds DBNull in any of them is rejected
        ''' when it is added.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcSyncID = New DataColumn("SyncID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcSyncID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSyncID)
            Me.m_dcMachineName = New DataColumn("MachineName", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcMachineName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcMachineName)
            Me.m_dcTimestamp = New DataColumn("Timestamp", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcTimestamp.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTimestamp)
            Me.m_dcOperation = New DataColumn("Operation", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcOperation.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOperation)
        End Sub

        Public Function NewMRS_SyncRow() As clsDrMRS_Sync
            Return CType(Me.NewRow, clsDrMRS_Sync)
        End Function

        ''' <summary>
        ''' DataTable calls this for every row it creates, which makes the clsDrMRS_Sync casts on
        ''' NewRow results valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrMRS_Sync(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrMRS_Sync)
        End Function

        ''' <summary>
        ''' The base call raises the untyped RowChanged first, so its handlers run before the typed
        ''' MRS_SyncRowChanged handlers; the other three hooks keep the same order.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent MRS_SyncRowChanged(Me, New clsDtMRS_SyncRowChangeEventArgs(CType(e.Row, clsDrMRS_Sync), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent MRS_SyncRowChanging(Me, New clsDtMRS_SyncRowChangeEventArgs(CType(e.Row, clsDrMRS_Sync), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent MRS_SyncRowDeleted(Me, New clsDtMRS_SyncRowChangeEventArgs(CType(e.Row, clsDrMRS_Sync), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent MRS_SyncRowDeleting(Me, New clsDtMRS_SyncRowChangeEventArgs(CType(e.Row, clsDrMRS_Sync), e.Action))
        End Sub

        Public Sub RemoveMRS_SyncRow(ByVal row As clsDrMRS_Sync)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub MRS_SyncRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtMRS_SyncRowChangeEventArgs)

    End Class

    ''' <summary>
    ''' A typed row whose properties read and write through the owning table's cached column fields.
    ''' </summary>
    Friend Class clsDrMRS_Sync
        Inherits DataRow

        Private m_dtMRS_Sync As clsDtMRS_Sync

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table once, because each property needs its column fields.
            Me.m_dtMRS_Sync = CType(Me.Table, clsDtMRS_Sync)
        End Sub

        Public Property SyncID() As Integer
            Get
                ' CType on DBNull throws InvalidCastException, so reading any property of a row
                ' from NewMRS_SyncRow before it has been assigned fails.
                Return CType(Me(Me.m_dtMRS_Sync.SyncIDColumn), System.Int32)
            End Get
            Set(value As Integer)
                ' Assignment goes through the DataRow indexer, so the value is checked against the
                ' column type and the table's change events fire.
                Me(Me.m_dtMRS_Sync.SyncIDColumn) = value
            End Set
        End Property

        Public Property MachineName() As String
            Get
                Return CType(Me(Me.m_dtMRS_Sync.MachineNameColumn), System.String)
            End Get
            Set(value As String)
                Me(Me.m_dtMRS_Sync.MachineNameColumn) = value
            End Set
        End Property

        Public Property Timestamp() As Date
            Get
                Return CType(Me(Me.m_dtMRS_Sync.TimestampColumn), System.DateTime)
            End Get
            Set(value As Date)
                Me(Me.m_dtMRS_Sync.TimestampColumn) = value
            End Set
        End Property

        Public Property Operation() As String
            Get
                Return CType(Me(Me.m_dtMRS_Sync.OperationColumn), System.String)
            End Get
            Set(value As String)
                Me(Me.m_dtMRS_Sync.OperationColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds the typed row and the DataRowAction that the table's change hooks pass to the typed
    ''' events.
    ''' </summary>
    Friend Class clsDtMRS_SyncRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrMRS_Sync

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrMRS_Sync, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrMRS_Sync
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
