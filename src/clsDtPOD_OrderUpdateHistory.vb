' Defines the typed table, row and row-event classes, nested in clsDbPOD_OrderUpdateHistory, that
' the dataset holds. The table turns the base deletion notifications into its own typed events,
' wrapping each row and action in the event-args class. Each row caches its owning table when it
' is built and reads and writes its fields through that table's column objects.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data

Partial Friend NotInheritable Class clsDbPOD_OrderUpdateHistory
    
    Partial Friend Class clsDtPOD_OrderUpdateHistory
        Inherits TypedTableBase(Of clsDrPOD_OrderUpdateHistory)
        
        Public Event POD_OrderUpdateHistoryRowDeleting As POD_OrderUpdateHistoryRowChangeEventHandler
        
        Public Event POD_OrderUpdateHistoryRowDeleted As POD_OrderUpdateHistoryRowChangeEventHandler
        
        ''' <summary>
        ''' The base handler runs first, so plain RowDeleted and RowDeleting subscribers are
        ''' notified before the typed event fires; the cast requires every row in this table to be
        ''' of the typed row class.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent POD_OrderUpdateHistoryRowDeleted(Me, New clsDtPOD_OrderUpdateHistoryRowChangeEventArgs(CType(e.Row,clsDrPOD_OrderUpdateHistory), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent POD_OrderUpdateHistoryRowDeleting(Me, New clsDtPOD_OrderUpdateHistoryRowChangeEventArgs(CType(e.Row,clsDrPOD_OrderUpdateHistory), e.Action))
        End Sub
        
        Public Sub RemovePOD_OrderUpdateHistoryRow(ByVal row As clsDrPOD_OrderUpdateHistory)
            Me.Rows.Remove(row)
        End Sub
        
        Public Delegate Sub POD_OrderUpdateHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPOD_OrderUpdateHistoryRowChangeEventArgs)
        
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrPOD_OrderUpdateHistory
        Inherits DataRow
        
        ''' <summary>
        ''' Set once in the constructor from the row's Table, and every accessor below reaches its
        ''' column through it.
        ''' </summary>
        Private m_dtPOD_OrderUpdateHistory As clsDtPOD_OrderUpdateHistory
        
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtPOD_OrderUpdateHistory = CType(Me.Table,clsDtPOD_OrderUpdateHistory)
        End Sub
        
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtPOD_OrderUpdateHistory.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_OrderUpdateHistory.IDColumn) = value
            End Set
        End Property
        
        Public Property LastUpdated() As Date
            Get
                ' A DBNull value makes the Date conversion throw InvalidCastException, which is
                ' rethrown as StrongTypingException with the original as inner exception; call
                ' IsLastUpdatedNull first to avoid this.
                Try 
                    Return CType(Me(Me.m_dtPOD_OrderUpdateHistory.LastUpdatedColumn),Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastUpdated' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtPOD_OrderUpdateHistory.LastUpdatedColumn) = value
            End Set
        End Property
        
        Public Function IsLastUpdatedNull() As Boolean
            Return Me.IsNull(Me.m_dtPOD_OrderUpdateHistory.LastUpdatedColumn)
        End Function
        
        ''' <summary>
        ''' Stores DBNull rather than Nothing, which is the value IsLastUpdatedNull tests for.
        ''' </summary>
        Public Sub SetLastUpdatedNull()
            Me(Me.m_dtPOD_OrderUpdateHistory.LastUpdatedColumn) = System.Convert.DBNull
        End Sub
        
        Public Property RMSID() As Integer
            Get
                Return CType(Me(Me.m_dtPOD_OrderUpdateHistory.RMSIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_OrderUpdateHistory.RMSIDColumn) = value
            End Set
        End Property
        
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtPOD_OrderUpdateHistoryRowChangeEventArgs
        Inherits EventArgs
        
        Private eventRow As clsDrPOD_OrderUpdateHistory
        
        Private eventAction As DataRowAction
        
        ''' <summary>
        ''' Keeps the row and action exactly as given; the read-only properties below are the only
        ''' way to reach them afterwards.
        ''' </summary>
        Public Sub New(ByVal row As clsDrPOD_OrderUpdateHistory, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrPOD_OrderUpdateHistory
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
