' Defines a strongly typed DataTable with seven columns (ID, BatchNumber, TransactionNo, TenderId,
' Description, Amount, Updated), its typed row class, and an event-args class that pairs a row
' with its DataRowAction. The table builds its columns in InitClass and keeps references to them
' in private fields. InitVars finds those columns again by name after deserialization or cloning.
' Each row reaches its values through the table's column properties. The overridden row-event
' hooks call the base handlers first and then raise typed events. For the nullable columns, a
' getter turns a DBNull cast failure into StrongTypingException, so callers test IsXNull before
' reading.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbNORLELIA_ChangedTenders

    Friend Class clsDtNORLELIA_ChangedTenders
        Inherits TypedTableBase(Of clsDrNORLELIA_ChangedTenders)

        ''' <summary>
        ''' The column fields stay Nothing until InitClass (new table) or InitVars (deserialized or
        ''' cloned table) assigns them, and every row accessor reads through them.
        ''' </summary>
        Private m_dcID As DataColumn

        Private m_dcBatchNumber As DataColumn

        Private m_dcTransactionNo As DataColumn

        Private m_dcTenderId As DataColumn

        Private m_dcDescription As DataColumn

        Private m_dcAmount As DataColumn

        Private m_dcUpdated As DataColumn

        ''' <summary>
        ''' The column definitions are built between BeginInit and EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "NORLELIA_ChangedTenders"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, and copies CaseSensitive, Locale and Namespace only
        ''' when they differ from the owning DataSet's values. The source table must belong to a
        ''' DataSet, because table.DataSet is read without a check. No columns are created and
        ''' InitVars is not called here, so the column fields keep whatever value they had.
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
        ''' The base constructor restores the schema and rows from the serialized data, and InitVars
        ''' then points the cached column fields at the restored columns by name.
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

        Public ReadOnly Property BatchNumberColumn() As DataColumn
            Get
                Return Me.m_dcBatchNumber
            End Get
        End Property

        Public ReadOnly Property TransactionNoColumn() As DataColumn
            Get
                Return Me.m_dcTransactionNo
            End Get
        End Property

        Public ReadOnly Property TenderIdColumn() As DataColumn
            Get
                Return Me.m_dcTenderId
            End Get
        End Property

        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return Me.m_dcDescription
            End Get
        End Property

        Public ReadOnly Property AmountColumn() As DataColumn
            Get
                Return Me.m_dcAmount
            End Get
        End Property

        Public ReadOnly Property UpdatedColumn() As DataColumn
            Get
                Return Me.m_dcUpdated
            End Get
        End Property

        ''' <summary>
        ''' Counts everything in Rows, which includes rows marked Deleted until their changes are
        ''' accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' An index outside 0 to Count - 1 fails inside the Rows collection before the cast runs.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrNORLELIA_ChangedTenders
            Get
                Return CType(Me.Rows(index), clsDrNORLELIA_ChangedTenders)
            End Get
        End Property

        ''' <summary>
        ''' These four events are raised only from the OnRow* overrides further down, each after the
        ''' matching base handler has run.
        ''' </summary>
        Public Event NORLELIA_ChangedTendersRowChanging As NORLELIA_ChangedTendersRowChangeEventHandler

        Public Event NORLELIA_ChangedTendersRowChanged As NORLELIA_ChangedTendersRowChangeEventHandler

        Public Event NORLELIA_ChangedTendersRowDeleting As NORLELIA_ChangedTendersRowChangeEventHandler

        Public Event NORLELIA_ChangedTendersRowDeleted As NORLELIA_ChangedTendersRowChangeEventHandler

        Public Overloads Sub AddNORLELIA_ChangedTendersRow(ByVal row As clsDrNORLELIA_ChangedTenders)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The values are placed by position through ItemArray, so their order must match the
        ''' column order in InitClass. For example, (5, 12, 3001, 2, "Cash", 10.50D, 0) sets ID=5,
        ''' BatchNumber=12, TransactionNo=3001, TenderId=2, Description="Cash", Amount=10.50,
        ''' Updated=0. Adding the row to Rows fires the Changing and Changed events with the Add
        ''' action.
        ''' </summary>
        Public Overloads Function AddNORLELIA_ChangedTendersRow(ByVal ID As Integer, ByVal BatchNumber As Integer, ByVal TransactionNo As Integer, ByVal TenderId As Integer, ByVal Description As String, ByVal Amount As Decimal, ByVal Updated As Short) As clsDrNORLELIA_ChangedTenders
            Dim rowclsDrNORLELIA_ChangedTenders As clsDrNORLELIA_ChangedTenders = CType(Me.NewRow, clsDrNORLELIA_ChangedTenders)
            Dim columnValuesArray() As Object = New Object() {ID, BatchNumber, TransactionNo, TenderId, Description, Amount, Updated}
            rowclsDrNORLELIA_ChangedTenders.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrNORLELIA_ChangedTenders)
            Return rowclsDrNORLELIA_ChangedTenders
        End Function

        ''' <summary>
        ''' The base Clone copies the schema into an instance made by CreateInstance. InitVars then
        ''' re-reads the column fields from the clone's own Columns collection, so they refer to the
        ''' clone's columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim clonedTable As clsDtNORLELIA_ChangedTenders = CType(MyBase.Clone, clsDtNORLELIA_ChangedTenders)
            clonedTable.InitVars()
            Return clonedTable
        End Function

        ''' <summary>
        ''' The base class calls this when it needs a new empty table, such as during Clone, so that
        ''' the result has this typed class.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtNORLELIA_ChangedTenders
        End Function

        ''' <summary>
        ''' Columns are looked up by name. A name that is not in the collection leaves its field as
        ''' Nothing, and any row accessor that uses that field then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcBatchNumber = Me.Columns("BatchNumber")
            Me.m_dcTransactionNo = Me.Columns("TransactionNo")
            Me.m_dcTenderId = Me.Columns("TenderId")
            Me.m_dcDescription = Me.Columns("Description")
            Me.m_dcAmount = Me.Columns("Amount")
            Me.m_dcUpdated = Me.Columns("Updated")
        End Sub

        ''' <summary>
        ''' The order columns are added here fixes the ItemArray order that
        ''' AddNORLELIA_ChangedTendersRow relies on. ID is the only column that rejects DBNull. No
        ''' primary key or unique constraint is set, so duplicate IDs are accepted.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcID)
            Me.m_dcBatchNumber = New DataColumn("BatchNumber", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcBatchNumber.AllowDBNull = True
            Me.Columns.Add(Me.m_dcBatchNumber)
            Me.m_dcTransactionNo = New DataColumn("TransactionNo", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcTransactionNo.AllowDBNull = True
            Me.Columns.Add(Me.m_dcTransactionNo)
            Me.m_dcTenderId = New DataColumn("TenderId", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcTenderId.AllowDBNull = True
            Me.Columns.Add(Me.m_dcTenderId)
            Me.m_dcDescription = New DataColumn("Description", GetType(String), Nothing, MappingType.Element)
            Me.m_dcDescription.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDescription)
            Me.m_dcAmount = New DataColumn("Amount", GetType(Decimal), Nothing, MappingType.Element)
            Me.m_dcAmount.AllowDBNull = True
            Me.Columns.Add(Me.m_dcAmount)
            Me.m_dcUpdated = New DataColumn("Updated", GetType(Short), Nothing, MappingType.Element)
            Me.m_dcUpdated.AllowDBNull = True
            Me.Columns.Add(Me.m_dcUpdated)
        End Sub

        ''' <summary>
        ''' Returns a detached row whose table is this one. The row is not in Rows until it is
        ''' passed to AddNORLELIA_ChangedTendersRow or Rows.Add.
        ''' </summary>
        Public Function NewNORLELIA_ChangedTendersRow() As clsDrNORLELIA_ChangedTenders
            Return CType(Me.NewRow, clsDrNORLELIA_ChangedTenders)
        End Function

        ''' <summary>
        ''' The base NewRow calls this override, which makes every row this table creates a
        ''' clsDrNORLELIA_ChangedTenders. The CType casts in Item and in the event hooks rely on
        ''' this.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrNORLELIA_ChangedTenders(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type the table holds.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrNORLELIA_ChangedTenders)
        End Function

        ''' <summary>
        ''' The base call comes first, so handlers attached to the untyped RowChanged event run
        ''' before handlers of the typed event.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent NORLELIA_ChangedTendersRowChanged(Me, New clsDtNORLELIA_ChangedTendersRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_ChangedTenders), e.Action))
        End Sub

        ''' <summary>
        ''' Because the base handler runs first, a base RowChanging handler that throws stops the
        ''' change before the typed event is raised.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent NORLELIA_ChangedTendersRowChanging(Me, New clsDtNORLELIA_ChangedTendersRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_ChangedTenders), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent NORLELIA_ChangedTendersRowDeleted(Me, New clsDtNORLELIA_ChangedTendersRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_ChangedTenders), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent NORLELIA_ChangedTendersRowDeleting(Me, New clsDtNORLELIA_ChangedTendersRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_ChangedTenders), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the table at once, unlike DataRow.Delete, which only
        ''' marks it. A removed row is no longer tracked as a pending deletion.
        ''' </summary>
        Public Sub RemoveNORLELIA_ChangedTendersRow(ByVal row As clsDrNORLELIA_ChangedTenders)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub NORLELIA_ChangedTendersRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtNORLELIA_ChangedTendersRowChangeEventArgs)

    End Class

    ''' <summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrNORLELIA_ChangedTenders
        Inherits DataRow

        ''' <summary>
        ''' Holds the typed owning table, captured once at construction, so each property can reach
        ''' its column without casting Me.Table again.
        ''' </summary>
        Private m_dtNORLELIA_ChangedTenders As clsDtNORLELIA_ChangedTenders

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtNORLELIA_ChangedTenders = CType(Me.Table, clsDtNORLELIA_ChangedTenders)
        End Sub

        ''' <summary>
        ''' ID has no DBNull wrapping because the column rejects DBNull once the row is in the
        ''' table. Reading it on a detached row before a value is assigned raises the cast exception
        ''' directly.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtNORLELIA_ChangedTenders.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_ChangedTenders.IDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' When the column holds DBNull, the Integer cast throws InvalidCastException, which is
        ''' rethrown as StrongTypingException with the original as its inner exception. Call
        ''' IsBatchNumberNull first to avoid this.
        ''' </summary>
        Public Property BatchNumber() As Integer
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_ChangedTenders.BatchNumberColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'BatchNumber' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_ChangedTenders.BatchNumberColumn) = value
            End Set
        End Property

        Public Function IsBatchNumberNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_ChangedTenders.BatchNumberColumn)
        End Function

        ''' <summary>
        ''' Storing DBNull is allowed here because BatchNumber was created with AllowDBNull = True.
        ''' </summary>
        Public Sub SetBatchNumberNull()
            Me(Me.m_dtNORLELIA_ChangedTenders.BatchNumberColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Follows the same DBNull-to-StrongTypingException pattern as BatchNumber. Check
        ''' IsTransactionNoNull before reading.
        ''' </summary>
        Public Property TransactionNo() As Integer
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_ChangedTenders.TransactionNoColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'TransactionNo' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_ChangedTenders.TransactionNoColumn) = value
            End Set
        End Property

        Public Function IsTransactionNoNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_ChangedTenders.TransactionNoColumn)
        End Function

        Public Sub SetTransactionNoNull()
            Me(Me.m_dtNORLELIA_ChangedTenders.TransactionNoColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Follows the same pattern. Use IsTenderIdNull and SetTenderIdNull to test for or store
        ''' DBNull.
        ''' </summary>
        Public Property TenderId() As Integer
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_ChangedTenders.TenderIdColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'TenderId' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_ChangedTenders.TenderIdColumn) = value
            End Set
        End Property

        Public Function IsTenderIdNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_ChangedTenders.TenderIdColumn)
        End Function

        Public Sub SetTenderIdNull()
            Me(Me.m_dtNORLELIA_ChangedTenders.TenderIdColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Description is the only String column. A getter failure is handled like the other
        ''' nullable columns.
        ''' </summary>
        Public Property Description() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_ChangedTenders.DescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Description' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtNORLELIA_ChangedTenders.DescriptionColumn) = value
            End Set
        End Property

        Public Function IsDescriptionNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_ChangedTenders.DescriptionColumn)
        End Function

        Public Sub SetDescriptionNull()
            Me(Me.m_dtNORLELIA_ChangedTenders.DescriptionColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Amount is stored as Decimal. A DBNull value raises StrongTypingException on read, so
        ''' check IsAmountNull first.
        ''' </summary>
        Public Property Amount() As Decimal
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_ChangedTenders.AmountColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Amount' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtNORLELIA_ChangedTenders.AmountColumn) = value
            End Set
        End Property

        Public Function IsAmountNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_ChangedTenders.AmountColumn)
        End Function

        Public Sub SetAmountNull()
            Me(Me.m_dtNORLELIA_ChangedTenders.AmountColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Updated is stored as Short, so values must fit the 16-bit signed range when they are
        ''' assigned through this Short property.
        ''' </summary>
        Public Property Updated() As Short
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_ChangedTenders.UpdatedColumn), Short)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Updated' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNORLELIA_ChangedTenders.UpdatedColumn) = value
            End Set
        End Property

        Public Function IsUpdatedNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_ChangedTenders.UpdatedColumn)
        End Function

        Public Sub SetUpdatedNull()
            Me(Me.m_dtNORLELIA_ChangedTenders.UpdatedColumn) = System.Convert.DBNull
        End Sub
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtNORLELIA_ChangedTendersRowChangeEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The row and action are set only in the constructor and exposed read-only.
        ''' </summary>
        Private eventRow As clsDrNORLELIA_ChangedTenders

        Private eventAction As DataRowAction

        ''' <summary>
        ''' The row and the DataRowAction from the base DataRowChangeEventArgs are stored unchanged,
        ''' so handlers can tell an Add from a Change or a Delete.
        ''' </summary>
        Public Sub New(ByVal row As clsDrNORLELIA_ChangedTenders, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrNORLELIA_ChangedTenders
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
