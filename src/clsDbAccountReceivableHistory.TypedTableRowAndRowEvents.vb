' Stores account receivable history records as a strongly typed ADO.NET table, with a matching row
' class and event-argument class nested inside clsDbAccountReceivableHistory. InitClass builds
' sixteen columns in a fixed order and caches each one in an m_dc field. InitVars rebinds those
' fields by column name after deserialization or cloning. NewRowFromBuilder makes every row a
' clsDrAccountReceivableHistory, whose typed properties read and write through the cached columns
' of the row's own table. The row-event overrides pass each base DataTable notification on as a
' typed event, so the column fields must be bound before any column property or row accessor is
' used.
Partial Friend NotInheritable Class clsDbAccountReceivableHistory
    Partial Friend Class clsDtAccountReceivableHistory
        Inherits TypedTableBase(Of clsDrAccountReceivableHistory)

        ''' <summary>
        ''' Copies only the table-level settings from an existing table and adds no columns. Case
        ''' sensitivity, locale and namespace are set only where they differ from the owning
        ''' DataSet, so unchanged values keep following the DataSet's defaults. Because
        ''' table.DataSet is dereferenced, the source table must belong to a DataSet, or a
        ''' NullReferenceException is thrown.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then CaseSensitive = table.CaseSensitive
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then Locale = table.Locale
            If (table.Namespace <> table.DataSet.Namespace) Then Me.Namespace = table.Namespace
            Prefix = table.Prefix
            MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' The base constructor restores the schema and rows from the serialized data. InitVars
        ''' then points the m_dc fields at the restored columns, since the fields themselves are not
        ''' part of the serialized state.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

        ''' <summary>
        ''' Each column property returns the field set by InitClass or InitVars and is Nothing until
        ''' one of them has run. The row class reads these properties on every get and set.
        ''' </summary>
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property AccountReceivableIDColumn() As DataColumn
            Get
                Return m_dcAccountReceivableID
            End Get
        End Property

        Public ReadOnly Property BatchNumberColumn() As DataColumn
            Get
                Return m_dcBatchNumber
            End Get
        End Property

        Public ReadOnly Property AmountColumn() As DataColumn
            Get
                Return m_dcAmount
            End Get
        End Property

        Public ReadOnly Property PaymentIDColumn() As DataColumn
            Get
                Return m_dcPaymentID
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return m_dcComment
            End Get
        End Property

        Public ReadOnly Property CashierIDColumn() As DataColumn
            Get
                Return m_dcCashierID
            End Get
        End Property

        Public ReadOnly Property DateColumn() As DataColumn
            Get
                Return m_dcDate
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property HistoryTypeColumn() As DataColumn
            Get
                Return m_dcHistoryType
            End Get
        End Property

        Public ReadOnly Property TransferArIDColumn() As DataColumn
            Get
                Return m_dcTransferArID
            End Get
        End Property

        Public ReadOnly Property ReasonCodeIDColumn() As DataColumn
            Get
                Return m_dcReasonCodeID
            End Get
        End Property

        Public ReadOnly Property RemoteStoreIDColumn() As DataColumn
            Get
                Return m_dcRemoteStoreID
            End Get
        End Property

        Public ReadOnly Property RemotePaymentIDColumn() As DataColumn
            Get
                Return m_dcRemotePaymentID
            End Get
        End Property

        Public ReadOnly Property MRSUploadedColumn() As DataColumn
            Get
                Return m_dcMRSUploaded
            End Get
        End Property

        ''' <summary>
        ''' Rows.Count includes rows in the Deleted state until AcceptChanges removes them, so this
        ''' count can exceed the number of live records.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast succeeds for any row created by this table, because NewRowFromBuilder always
        ''' builds clsDrAccountReceivableHistory. An index outside 0 to Count - 1 makes Rows throw.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrAccountReceivableHistory
            Get
                Return CType(Me.Rows(index), clsDrAccountReceivableHistory)
            End Get
        End Property

        ''' <summary>
        ''' Adding raises the RowChanging and RowChanged overrides with action Add. A row created by
        ''' a different table is rejected by Rows.Add.
        ''' </summary>
        Public Overloads Sub AddAccountReceivableHistoryRow(ByVal row As clsDrAccountReceivableHistory)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Builds a row from fifteen values, one for each column except DBTimeStamp. The caller
        ''' supplies ID, because the column is not auto-incrementing.
        ''' </summary>
        Public Overloads Function AddAccountReceivableHistoryRow(ByVal ID As Integer, ByVal StoreID As Integer, ByVal AccountReceivableID As Integer, ByVal BatchNumber As Integer, ByVal Amount As Decimal, ByVal PaymentID As Integer, ByVal Comment As String, ByVal CashierID As Integer, ByVal [Date] As Date, ByVal HistoryType As Integer, ByVal TransferArID As Integer, ByVal ReasonCodeID As Integer, ByVal RemoteStoreID As Integer, ByVal RemotePaymentID As Integer, ByVal MRSUploaded As Boolean) As clsDrAccountReceivableHistory
            Dim rowClsDrAccountReceivableHistory As clsDrAccountReceivableHistory = CType(Me.NewRow, clsDrAccountReceivableHistory)
            ' Positions must match the column order in InitClass. DBTimeStamp is the tenth column,
            ' so index 9 holds Nothing, and ItemArray leaves a Nothing entry unchanged, which
            ' keeps DBTimeStamp at DBNull. A Comment of Nothing likewise stays DBNull, and
            ' Rows.Add then fails because Comment disallows nulls.
            Dim columnValuesArray() As Object = New Object() {ID, StoreID, AccountReceivableID, BatchNumber, Amount, PaymentID, Comment, CashierID, [Date], Nothing, HistoryType, TransferArID, ReasonCodeID, RemoteStoreID, RemotePaymentID, MRSUploaded}
            rowClsDrAccountReceivableHistory.ItemArray = columnValuesArray
            ' The row is added only after all values are set, so the non-null checks run against
            ' the complete row.
            Me.Rows.Add(rowClsDrAccountReceivableHistory)
            Return rowClsDrAccountReceivableHistory
        End Function

        ''' <summary>
        ''' MyBase.Clone builds the new table through CreateInstance and copies the schema, but the
        ''' m_dc fields would still point at this table's columns. InitVars rebinds them to the
        ''' clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtAccountReceivableHistory = CType(MyBase.Clone, clsDtAccountReceivableHistory)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' DataTable.Clone and Copy call this, so they return this typed class and the cast in
        ''' Clone succeeds.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtAccountReceivableHistory
        End Function

        ''' <summary>
        ''' Binds the cached column fields by name to whatever columns already exist, for example
        ''' after deserialization or cloning. A name that is not found yields Nothing for that
        ''' field, and later accessors for that column then fail.
        ''' </summary>
        Friend Sub InitVars()
            m_dcID = MyBase.Columns("ID")
            m_dcStoreID = MyBase.Columns("StoreID")
            m_dcAccountReceivableID = MyBase.Columns("AccountReceivableID")
            m_dcBatchNumber = MyBase.Columns("BatchNumber")
            m_dcAmount = MyBase.Columns("Amount")
            m_dcPaymentID = MyBase.Columns("PaymentID")
            m_dcComment = MyBase.Columns("Comment")
            m_dcCashierID = MyBase.Columns("CashierID")
            m_dcDate = MyBase.Columns("Date")
            m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            m_dcHistoryType = MyBase.Columns("HistoryType")
            m_dcTransferArID = MyBase.Columns("TransferArID")
            m_dcReasonCodeID = MyBase.Columns("ReasonCodeID")
            m_dcRemoteStoreID = MyBase.Columns("RemoteStoreID")
            m_dcRemotePaymentID = MyBase.Columns("RemotePaymentID")
            m_dcMRSUploaded = MyBase.Columns("MRSUploaded")
        End Sub

        ''' <summary>
        ''' Creates the schema from scratch. The order of the Columns.Add calls fixes each column's
        ''' ordinal, which the ItemArray in AddAccountReceivableHistoryRow relies on.
        ''' </summary>
        Private Sub InitClass()
            m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcID.AllowDBNull = False
            MyBase.Columns.Add(m_dcID)
            m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(m_dcStoreID)
            m_dcAccountReceivableID = New DataColumn("AccountReceivableID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcAccountReceivableID.AllowDBNull = False
            MyBase.Columns.Add(m_dcAccountReceivableID)
            m_dcBatchNumber = New DataColumn("BatchNumber", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcBatchNumber.AllowDBNull = False
            MyBase.Columns.Add(m_dcBatchNumber)
            m_dcAmount = New DataColumn("Amount", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            m_dcAmount.AllowDBNull = False
            MyBase.Columns.Add(m_dcAmount)
            m_dcPaymentID = New DataColumn("PaymentID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcPaymentID.AllowDBNull = False
            MyBase.Columns.Add(m_dcPaymentID)
            m_dcComment = New DataColumn("Comment", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcComment.AllowDBNull = False
            MyBase.Columns.Add(m_dcComment)
            m_dcCashierID = New DataColumn("CashierID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcCashierID.AllowDBNull = False
            MyBase.Columns.Add(m_dcCashierID)
            m_dcDate = New DataColumn("Date", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            m_dcDate.AllowDBNull = False
            MyBase.Columns.Add(m_dcDate)
            ' DBTimeStamp is the only column that allows DBNull. That is why the row class has
            ' IsDBTimeStampNull and SetDBTimeStampNull and no null helpers for the other columns.
            m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(m_dcDBTimeStamp)
            m_dcHistoryType = New DataColumn("HistoryType", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcHistoryType.AllowDBNull = False
            MyBase.Columns.Add(m_dcHistoryType)
            m_dcTransferArID = New DataColumn("TransferArID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcTransferArID.AllowDBNull = False
            MyBase.Columns.Add(m_dcTransferArID)
            m_dcReasonCodeID = New DataColumn("ReasonCodeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcReasonCodeID.AllowDBNull = False
            MyBase.Columns.Add(m_dcReasonCodeID)
            m_dcRemoteStoreID = New DataColumn("RemoteStoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcRemoteStoreID.AllowDBNull = False
            MyBase.Columns.Add(m_dcRemoteStoreID)
            m_dcRemotePaymentID = New DataColumn("RemotePaymentID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcRemotePaymentID.AllowDBNull = False
            MyBase.Columns.Add(m_dcRemotePaymentID)
            m_dcMRSUploaded = New DataColumn("MRSUploaded", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            m_dcMRSUploaded.AllowDBNull = False
            MyBase.Columns.Add(m_dcMRSUploaded)
        End Sub

        ''' <summary>
        ''' The new row is detached and its unset columns hold DBNull, so reading a non-nullable
        ''' property before assigning it throws InvalidCastException. Add it with
        ''' AddAccountReceivableHistoryRow(row).
        ''' </summary>
        Public Function NewAccountReceivableHistoryRow() As clsDrAccountReceivableHistory
            Return CType(Me.NewRow, clsDrAccountReceivableHistory)
        End Function

        ''' <summary>
        ''' DataTable.NewRow and loading code create rows through this method. That guarantees every
        ''' row in this table is the typed row class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrAccountReceivableHistory(builder)
        End Function

        ''' <summary>
        ''' The base class uses this type to create typed row arrays, such as the results of Select.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrAccountReceivableHistory)
        End Function

        ''' <summary>
        ''' The base events fire first. The typed event is raised only when it has handlers, and it
        ''' carries the same row, cast to the typed class, and the same DataRowAction.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.AccountReceivableHistoryRowChangedEvent) Is Nothing) Then
                RaiseEvent AccountReceivableHistoryRowChanged(Me, New clsDtAccountReceivableHistoryRowChangeEventArgs(CType(e.Row, clsDrAccountReceivableHistory), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same forwarding as OnRowChanged, but it runs before the change is committed. An
        ''' exception thrown by a handler therefore stops the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.AccountReceivableHistoryRowChangingEvent) Is Nothing) Then
                RaiseEvent AccountReceivableHistoryRowChanging(Me, New clsDtAccountReceivableHistoryRowChangeEventArgs(CType(e.Row, clsDrAccountReceivableHistory), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Forwards deletions after the base Deleted notification. The row is then in the Deleted
        ''' state, and reading its current values throws.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.AccountReceivableHistoryRowDeletedEvent) Is Nothing) Then
                RaiseEvent AccountReceivableHistoryRowDeleted(Me, New clsDtAccountReceivableHistoryRowChangeEventArgs(CType(e.Row, clsDrAccountReceivableHistory), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Forwards deletions before they take effect, with the same handler check as the other
        ''' overrides.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.AccountReceivableHistoryRowDeletingEvent) Is Nothing) Then
                RaiseEvent AccountReceivableHistoryRowDeleting(Me, New clsDtAccountReceivableHistoryRowChangeEventArgs(CType(e.Row, clsDrAccountReceivableHistory), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection entirely, without leaving a Deleted row
        ''' for change tracking. Use the row's Delete method when the removal must be seen by later
        ''' change processing.
        ''' </summary>
        Public Sub RemoveAccountReceivableHistoryRow(ByVal row As clsDrAccountReceivableHistory)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature shared by the four typed row events raised in the overrides above.
        ''' </summary>
        Public Delegate Sub AccountReceivableHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtAccountReceivableHistoryRowChangeEventArgs)
    End Class

    Friend Class clsDrAccountReceivableHistory
        Inherits DataRow
        ''' <summary>
        ''' Cached owning table, used to reach the typed column objects on every property access.
        ''' </summary>
        Private m_dtAccountReceivableHistory As clsDtAccountReceivableHistory

        ''' <summary>
        ''' Rows are created only through the table's NewRowFromBuilder. The builder sets Table
        ''' first, so this cast to the typed table succeeds.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtAccountReceivableHistory = CType(Me.Table, clsDtAccountReceivableHistory)
        End Sub

        Public Property ID() As Integer
            Get
                ' Reading a column that still holds DBNull, as in a new row before assignment,
                ' makes CType throw InvalidCastException. The non-nullable properties below behave
                ' the same way.
                Return CType(Me(Me.m_dtAccountReceivableHistory.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                ' Assignment goes through the DataRow indexer, which raises the table's
                ' column-change events. On a row already in the table, it also marks the row
                ' Modified.
                Me(Me.m_dtAccountReceivableHistory.IDColumn) = value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtAccountReceivableHistory.StoreIDColumn) = value
            End Set
        End Property

        Public Property AccountReceivableID() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.AccountReceivableIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtAccountReceivableHistory.AccountReceivableIDColumn) = value
            End Set
        End Property

        Public Property BatchNumber() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.BatchNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtAccountReceivableHistory.BatchNumberColumn) = value
            End Set
        End Property

        Public Property Amount() As Decimal
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.AmountColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtAccountReceivableHistory.AmountColumn) = value
            End Set
        End Property

        Public Property PaymentID() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.PaymentIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtAccountReceivableHistory.PaymentIDColumn) = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.CommentColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtAccountReceivableHistory.CommentColumn) = value
            End Set
        End Property

        Public Property CashierID() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.CashierIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtAccountReceivableHistory.CashierIDColumn) = value
            End Set
        End Property

        Public Property [Date]() As Date
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.DateColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtAccountReceivableHistory.DateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Callers should check IsDBTimeStampNull before reading, because DBNull here is a legal
        ''' stored value, not an error in the data.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtAccountReceivableHistory.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    ' Turns the cast failure caused by DBNull into a StrongTypingException, which
                    ' carries the original exception as its inner exception.
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtAccountReceivableHistory.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtAccountReceivableHistory.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' System.Convert.DBNull is DBNull.Value, which clears the column. This is allowed only
            ' because InitClass set AllowDBNull to True for DBTimeStamp.
            Me(Me.m_dtAccountReceivableHistory.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property HistoryType() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.HistoryTypeColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtAccountReceivableHistory.HistoryTypeColumn) = value
            End Set
        End Property

        Public Property TransferArID() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.TransferArIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtAccountReceivableHistory.TransferArIDColumn) = value
            End Set
        End Property

        Public Property ReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.ReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtAccountReceivableHistory.ReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property RemoteStoreID() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.RemoteStoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtAccountReceivableHistory.RemoteStoreIDColumn) = value
            End Set
        End Property

        Public Property RemotePaymentID() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.RemotePaymentIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtAccountReceivableHistory.RemotePaymentIDColumn) = value
            End Set
        End Property

        Public Property MRSUploaded() As Boolean
            Get
                Return CType(Me(Me.m_dtAccountReceivableHistory.MRSUploadedColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtAccountReceivableHistory.MRSUploadedColumn) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Immutable payload for the typed row events. It pairs the affected typed row with the
    ''' DataRowAction from the base event.
    ''' </summary>
    Friend Class clsDtAccountReceivableHistoryRowChangeEventArgs

        Inherits EventArgs
        Private eventRow As clsDrAccountReceivableHistory
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Both values are stored exactly as given, and no null check is done on row.
        ''' </summary>
        Public Sub New(ByVal row As clsDrAccountReceivableHistory, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrAccountReceivableHistory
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
