Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbARHistoryMirror
    
    Partial Friend Class clsDtARHistoryMirror
        Inherits Global.System.Data.TypedTableBase(Of clsDrARHistoryMirror)
        
        Private m_dcID As Global.System.Data.DataColumn
        
        Private m_dcStoreID As Global.System.Data.DataColumn
        
        Private m_dcLocalARHistoryType As Global.System.Data.DataColumn
        
        Private m_dcRemoteStoreID As Global.System.Data.DataColumn
        
        Private m_dcRemoteARID As Global.System.Data.DataColumn
        
        Private m_dcRemotePaymentID As Global.System.Data.DataColumn
        
        Private m_dcPayment As Global.System.Data.DataColumn
        
        Private m_dcIsProcessed As Global.System.Data.DataColumn
        
        Private m_dcDBTimeStamp As Global.System.Data.DataColumn
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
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
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property
        
        Public ReadOnly Property StoreIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property
        
        Public ReadOnly Property LocalARHistoryTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcLocalARHistoryType
            End Get
        End Property
        
        Public ReadOnly Property RemoteStoreIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcRemoteStoreID
            End Get
        End Property
        
        Public ReadOnly Property RemoteARIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcRemoteARID
            End Get
        End Property
        
        Public ReadOnly Property RemotePaymentIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcRemotePaymentID
            End Get
        End Property
        
        Public ReadOnly Property PaymentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcPayment
            End Get
        End Property
        
        Public ReadOnly Property IsProcessedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcIsProcessed
            End Get
        End Property
        
        Public ReadOnly Property DBTimeStampColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property
        
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrARHistoryMirror
            Get
                Return CType(Me.Rows(index),clsDrARHistoryMirror)
            End Get
        End Property
        
        Public Event ARHistoryMirrorRowChanging As ARHistoryMirrorRowChangeEventHandler
        
        Public Event ARHistoryMirrorRowChanged As ARHistoryMirrorRowChangeEventHandler
        
        Public Event ARHistoryMirrorRowDeleting As ARHistoryMirrorRowChangeEventHandler
        
        Public Event ARHistoryMirrorRowDeleted As ARHistoryMirrorRowChangeEventHandler
        
        Public Overloads Sub AddARHistoryMirrorRow(ByVal row As clsDrARHistoryMirror)
            Me.Rows.Add(row)
        End Sub
        
        Public Overloads Function AddARHistoryMirrorRow( _
                    ByVal ID As Integer,  _
                    ByVal StoreID As Integer,  _
                    ByVal LocalARHistoryType As Integer,  _
                    ByVal RemoteStoreID As Integer,  _
                    ByVal RemoteARID As Integer,  _
                    ByVal RemotePaymentID As Integer,  _
                    ByVal Payment As Decimal,  _
                    ByVal IsProcessed As Boolean) As clsDrARHistoryMirror
            Dim rowclsDrARHistoryMirror As clsDrARHistoryMirror = CType(Me.NewRow,clsDrARHistoryMirror)
            Dim columnValuesArray() As Object = New Object() {ID, StoreID, LocalARHistoryType, RemoteStoreID, RemoteARID, RemotePaymentID, Payment, IsProcessed}
            rowclsDrARHistoryMirror.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrARHistoryMirror)
            Return rowclsDrARHistoryMirror
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As clsDtARHistoryMirror = CType(MyBase.Clone,clsDtARHistoryMirror)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New clsDtARHistoryMirror
        End Function
        
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcLocalARHistoryType = MyBase.Columns("LocalARHistoryType")
            Me.m_dcRemoteStoreID = MyBase.Columns("RemoteStoreID")
            Me.m_dcRemoteARID = MyBase.Columns("RemoteARID")
            Me.m_dcRemotePaymentID = MyBase.Columns("RemotePaymentID")
            Me.m_dcPayment = MyBase.Columns("Payment")
            Me.m_dcIsProcessed = MyBase.Columns("IsProcessed")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        End Sub
        
        Private Sub InitClass()
            Me.m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcStoreID = New Global.System.Data.DataColumn("StoreID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcLocalARHistoryType = New Global.System.Data.DataColumn("LocalARHistoryType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcLocalARHistoryType.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcLocalARHistoryType)
            Me.m_dcRemoteStoreID = New Global.System.Data.DataColumn("RemoteStoreID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcRemoteStoreID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcRemoteStoreID)
            Me.m_dcRemoteARID = New Global.System.Data.DataColumn("RemoteARID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcRemoteARID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcRemoteARID)
            Me.m_dcRemotePaymentID = New Global.System.Data.DataColumn("RemotePaymentID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcRemotePaymentID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcRemotePaymentID)
            Me.m_dcPayment = New Global.System.Data.DataColumn("Payment", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcPayment.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcPayment)
            Me.m_dcIsProcessed = New Global.System.Data.DataColumn("IsProcessed", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcIsProcessed.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcIsProcessed)
            Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub
        
        Public Function NewARHistoryMirrorRow() As clsDrARHistoryMirror
            Return CType(Me.NewRow,clsDrARHistoryMirror)
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrARHistoryMirror(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrARHistoryMirror)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ARHistoryMirrorRowChangedEvent) Is Nothing) Then
                RaiseEvent ARHistoryMirrorRowChanged(Me, New clsDtARHistoryMirrorRowChangeEventArgs(CType(e.Row,clsDrARHistoryMirror), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ARHistoryMirrorRowChangingEvent) Is Nothing) Then
                RaiseEvent ARHistoryMirrorRowChanging(Me, New clsDtARHistoryMirrorRowChangeEventArgs(CType(e.Row,clsDrARHistoryMirror), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ARHistoryMirrorRowDeletedEvent) Is Nothing) Then
                RaiseEvent ARHistoryMirrorRowDeleted(Me, New clsDtARHistoryMirrorRowChangeEventArgs(CType(e.Row,clsDrARHistoryMirror), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ARHistoryMirrorRowDeletingEvent) Is Nothing) Then
                RaiseEvent ARHistoryMirrorRowDeleting(Me, New clsDtARHistoryMirrorRowChangeEventArgs(CType(e.Row,clsDrARHistoryMirror), e.Action))
            End If
        End Sub
        
        Public Sub RemoveARHistoryMirrorRow(ByVal row As clsDrARHistoryMirror)
            Me.Rows.Remove(row)
        End Sub
        
        Public Delegate Sub ARHistoryMirrorRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtARHistoryMirrorRowChangeEventArgs)
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrARHistoryMirror
        Inherits Global.System.Data.DataRow
        
        Private m_dtARHistoryMirror As clsDtARHistoryMirror
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtARHistoryMirror = CType(Me.Table,clsDtARHistoryMirror)
        End Sub
        
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtARHistoryMirror.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtARHistoryMirror.IDColumn) = value
            End Set
        End Property
        
        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtARHistoryMirror.StoreIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtARHistoryMirror.StoreIDColumn) = value
            End Set
        End Property
        
        Public Property LocalARHistoryType() As Integer
            Get
                Return CType(Me(Me.m_dtARHistoryMirror.LocalARHistoryTypeColumn),Integer)
            End Get
            Set
                Me(Me.m_dtARHistoryMirror.LocalARHistoryTypeColumn) = value
            End Set
        End Property
        
        Public Property RemoteStoreID() As Integer
            Get
                Return CType(Me(Me.m_dtARHistoryMirror.RemoteStoreIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtARHistoryMirror.RemoteStoreIDColumn) = value
            End Set
        End Property
        
        Public Property RemoteARID() As Integer
            Get
                Return CType(Me(Me.m_dtARHistoryMirror.RemoteARIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtARHistoryMirror.RemoteARIDColumn) = value
            End Set
        End Property
        
        Public Property RemotePaymentID() As Integer
            Get
                Return CType(Me(Me.m_dtARHistoryMirror.RemotePaymentIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtARHistoryMirror.RemotePaymentIDColumn) = value
            End Set
        End Property
        
        Public Property Payment() As Decimal
            Get
                Return CType(Me(Me.m_dtARHistoryMirror.PaymentColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtARHistoryMirror.PaymentColumn) = value
            End Set
        End Property
        
        Public Property IsProcessed() As Boolean
            Get
                Return CType(Me(Me.m_dtARHistoryMirror.IsProcessedColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtARHistoryMirror.IsProcessedColumn) = value
            End Set
        End Property
        
        Public Property DBTimeStamp() As Byte()
            Get
                Return CType(Me(Me.m_dtARHistoryMirror.DBTimeStampColumn),Byte())
            End Get
            Set
                Me(Me.m_dtARHistoryMirror.DBTimeStampColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtARHistoryMirrorRowChangeEventArgs
        Inherits Global.System.EventArgs
        
        Private eventRow As clsDrARHistoryMirror
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As clsDrARHistoryMirror, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrARHistoryMirror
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
