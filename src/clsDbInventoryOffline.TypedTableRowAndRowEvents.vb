' Defines a strongly typed ADO.NET table of inventory entries, its row type and its row-change
' event arguments, all nested in clsDbInventoryOffline. The table builds ten columns in a fixed
' order in InitClass and keeps them in fields, and the row properties read and write cells through
' those fields. InitVars refills the fields by column name after cloning or deserialization, so it
' must run before any row property is used on such a table. The base table creates every row
' through NewRowFromBuilder, which is why rows from NewRow can be cast to clsDrInventoryOffline.
' Each of the four DataTable row events is raised again as a typed event carrying the cast row and
' its action.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization


Partial Friend NotInheritable Class clsDbInventoryOffline
    Inherits Object


    Partial Friend Class clsDtInventoryOffline
        Inherits System.Data.TypedTableBase(Of clsDrInventoryOffline)

        ''' <summary>
        ''' Builds the full schema between BeginInit and EndInit, so the column additions in
        ''' InitClass count as a single initialization of the table.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "InventoryOffline"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings from an untyped table, such as one read from an XML schema,
        ''' but not its columns or rows; those arrive later through Merge in clsDsInventoryOffline.
        ''' CaseSensitive, Locale and Namespace are copied only when they differ from the owning
        ''' DataSet, so matching values keep following the DataSet. The source table must belong to
        ''' a DataSet, or reading table.DataSet fails with a NullReferenceException.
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
        ''' The base constructor restores the columns from the serialized data, and InitVars then
        ''' looks them up by name to fill the column fields.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.m_dcItemID
            End Get
        End Property

        Public ReadOnly Property DetailIDColumn() As DataColumn
            Get
                Return Me.m_dcDetailID
            End Get
        End Property

        Public ReadOnly Property ReasonCodeIDColumn() As DataColumn
            Get
                Return Me.m_dcReasonCodeID
            End Get
        End Property

        Public ReadOnly Property QuantityColumn() As DataColumn
            Get
                Return Me.m_dcQuantity
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return Me.m_dcComment
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderIDColumn() As DataColumn
            Get
                Return Me.m_dcPurchaseOrderID
            End Get
        End Property

        Public ReadOnly Property DateColumn() As DataColumn
            Get
                Return Me.m_dcDate
            End Get
        End Property

        ''' <summary>
        ''' Counts every entry in Rows, including rows marked Deleted that have not yet been
        ''' accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' An index outside 0 to Count - 1 throws from the Rows collection.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrInventoryOffline
            Get
                Return CType(Me.Rows(index), clsDrInventoryOffline)
            End Get
        End Property

        Public Overloads Sub AddInventoryOfflineRow(ByVal row As clsDrInventoryOffline)
            Me.Rows.Add(CType(row, DataRow))
        End Sub

        ''' <summary>
        ''' The array must follow the column order set in InitClass. Position 7 is Nothing, so
        ''' DBTimeStamp takes its column default, DBNull. For example, (1, 2, 3, 4, 5, 2.5, "x", 7,
        ''' Today) fills nine cells and leaves the timestamp null. A Comment of Nothing likewise
        ''' falls back to DBNull, and Rows.Add then rejects the row because that column does not
        ''' allow DBNull.
        ''' </summary>
        Public Overloads Function AddInventoryOfflineRow(ByVal ID As Integer, ByVal StoreID As Integer, ByVal ItemID As Integer, ByVal DetailID As Integer, ByVal ReasonCodeID As Integer, ByVal Quantity As Double, ByVal Comment As String, ByVal PurchaseOrderID As Integer, ByVal [Date] As DateTime) As clsDrInventoryOffline
            Dim rowclsDrInventoryOffline As clsDrInventoryOffline = CType(Me.NewRow, clsDrInventoryOffline)
            Dim columnValuesArray() As Object = New Object() {ID, StoreID, ItemID, DetailID, ReasonCodeID, Quantity, Comment, Nothing, PurchaseOrderID, [Date]}
            rowclsDrInventoryOffline.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrInventoryOffline)
            Return rowclsDrInventoryOffline
        End Function

        ''' <summary>
        ''' The clone's column fields are refreshed so they point at the clone's own columns, not at
        ''' those of this table.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtInventoryOffline = CType(MyBase.Clone, clsDtInventoryOffline)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The base class calls this when it copies or clones the table, so those copies are
        ''' clsDtInventoryOffline too.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtInventoryOffline()
        End Function

        ''' <summary>
        ''' Columns(name) returns Nothing for a name that is not present, and that field then stays
        ''' Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcItemID = MyBase.Columns("ItemID")
            Me.m_dcDetailID = MyBase.Columns("DetailID")
            Me.m_dcReasonCodeID = MyBase.Columns("ReasonCodeID")
            Me.m_dcQuantity = MyBase.Columns("Quantity")
            Me.m_dcComment = MyBase.Columns("Comment")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcPurchaseOrderID = MyBase.Columns("PurchaseOrderID")
            Me.m_dcDate = MyBase.Columns("Date")
        End Sub

        ''' <summary>
        ''' The order of the Columns.Add calls fixes the ItemArray positions that
        ''' AddInventoryOfflineRow relies on. Every column except DBTimeStamp refuses DBNull, so a
        ''' row must have all of them set before it can be added.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcItemID = New DataColumn("ItemID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemID)
            Me.m_dcDetailID = New DataColumn("DetailID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcDetailID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDetailID)
            Me.m_dcReasonCodeID = New DataColumn("ReasonCodeID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcReasonCodeID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcReasonCodeID)
            Me.m_dcQuantity = New DataColumn("Quantity", GetType(Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantity.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcQuantity)
            Me.m_dcComment = New DataColumn("Comment", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcComment.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcComment)
            ' DBTimeStamp is the only nullable column, which is why only it has the
            ' IsDBTimeStampNull and SetDBTimeStampNull helpers on the row.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcPurchaseOrderID = New DataColumn("PurchaseOrderID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcPurchaseOrderID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPurchaseOrderID)
            Me.m_dcDate = New DataColumn("Date", GetType(DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcDate.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDate)
        End Sub

        ''' <summary>
        ''' The new row is detached, and it stays out of Rows until it is passed to
        ''' AddInventoryOfflineRow.
        ''' </summary>
        Public Function NewInventoryOfflineRow() As clsDrInventoryOffline
            Return CType(Me.NewRow, clsDrInventoryOffline)
        End Function

        ''' <summary>
        ''' Every row the base table creates comes through this method, which makes the casts of
        ''' NewRow and of Rows items succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrInventoryOffline(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type to use when it builds arrays of rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrInventoryOffline)
        End Function

        ''' <summary>
        ''' The base handler runs first, so plain RowChanged subscribers are notified before the
        ''' typed event fires. The same order is used for the other three events.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent InventoryOfflineRowChanged(Me, New clsDtInventoryOfflineRowChangeEventArgs(CType(e.Row, clsDrInventoryOffline), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent InventoryOfflineRowChanging(Me, New clsDtInventoryOfflineRowChangeEventArgs(CType(e.Row, clsDrInventoryOffline), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent InventoryOfflineRowDeleted(Me, New clsDtInventoryOfflineRowChangeEventArgs(CType(e.Row, clsDrInventoryOffline), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent InventoryOfflineRowDeleting(Me, New clsDtInventoryOfflineRowChangeEventArgs(CType(e.Row, clsDrInventoryOffline), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove deletes the row and accepts the change at once, so it leaves no Deleted row
        ''' behind for a later update.
        ''' </summary>
        Public Sub RemoveInventoryOfflineRow(ByVal row As clsDrInventoryOffline)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub InventoryOfflineRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtInventoryOfflineRowChangeEventArgs)

    End Class
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrInventoryOffline
        Inherits DataRow

        ''' <summary>
        ''' The owning typed table, kept so each property can reach its column without looking it up
        ''' by name.
        ''' </summary>
        Private m_dtInventoryOffline As clsDtInventoryOffline

        ''' <summary>
        ''' Me.Table is cast to the typed table, and the cast succeeds when the row is built through
        ''' clsDtInventoryOffline.NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtInventoryOffline = CType(Me.Table, clsDtInventoryOffline)
        End Sub

        Public Property ID() As Integer
            Get
                ' A cell that holds DBNull, as in a detached row whose ID was never set, makes
                ' this CType throw InvalidCastException.
                Return CType(Me(Me.m_dtInventoryOffline.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtInventoryOffline.IDColumn) = value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtInventoryOffline.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtInventoryOffline.StoreIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Integer
            Get
                Return CType(Me(Me.m_dtInventoryOffline.ItemIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtInventoryOffline.ItemIDColumn) = value
            End Set
        End Property

        Public Property DetailID() As Integer
            Get
                Return CType(Me(Me.m_dtInventoryOffline.DetailIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtInventoryOffline.DetailIDColumn) = value
            End Set
        End Property

        Public Property ReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtInventoryOffline.ReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtInventoryOffline.ReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property Quantity() As Double
            Get
                Return CType(Me(Me.m_dtInventoryOffline.QuantityColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtInventoryOffline.QuantityColumn) = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return CType(Me(Me.m_dtInventoryOffline.CommentColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtInventoryOffline.CommentColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                ' Only this getter turns InvalidCastException into StrongTypingException, because
                ' only this column may hold DBNull. Callers should check IsDBTimeStampNull before
                ' reading it.
                Try
                    Return CType(Me(Me.m_dtInventoryOffline.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtInventoryOffline.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtInventoryOffline.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtInventoryOffline.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property PurchaseOrderID() As Integer
            Get
                Return CType(Me(Me.m_dtInventoryOffline.PurchaseOrderIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtInventoryOffline.PurchaseOrderIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Date is bracketed because it is a Visual Basic keyword.
        ''' </summary>
        Public Property [Date]() As DateTime
            Get
                Return CType(Me(Me.m_dtInventoryOffline.DateColumn), DateTime)
            End Get
            Set(ByVal value As DateTime)
                Me(Me.m_dtInventoryOffline.DateColumn) = value
            End Set
        End Property
    End Class


    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtInventoryOfflineRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrInventoryOffline

        Private eventAction As DataRowAction

        ''' <summary>
        ''' Stores the row and the action once, and the read-only properties return them to the
        ''' handlers of the typed events.
        ''' </summary>
        Public Sub New(ByVal row As clsDrInventoryOffline, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrInventoryOffline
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
