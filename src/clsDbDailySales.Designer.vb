Option Strict Off
Option Explicit On

Imports System

Partial Friend NotInheritable Class clsDbDailySales
    
    Partial Friend Class clsDrDailySales
        Inherits System.Data.DataRow
        
        Private m_dtDailySales As clsDtDailySales
        
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtDailySales = CType(Me.Table,clsDtDailySales)
        End Sub
        
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtDailySales.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDailySales.IDColumn) = value
            End Set
        End Property
        
        Public Property [Date]() As Date
            Get
                Return CType(Me(Me.m_dtDailySales.DateColumn),Date)
            End Get
            Set
                Me(Me.m_dtDailySales.DateColumn) = value
            End Set
        End Property
        
        Public Property Type() As Integer
            Get
                Return CType(Me(Me.m_dtDailySales.TypeColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDailySales.TypeColumn) = value
            End Set
        End Property
        
        Public Property TypeID() As Integer
            Get
                Return CType(Me(Me.m_dtDailySales.TypeIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDailySales.TypeIDColumn) = value
            End Set
        End Property
        
        Public Property Total() As Decimal
            Get
                Return CType(Me(Me.m_dtDailySales.TotalColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtDailySales.TotalColumn) = value
            End Set
        End Property
        
        Public Property DBTimeStamp() As Byte()
            Get
                Try 
                    Return CType(Me(Me.m_dtDailySales.DBTimeStampColumn),Byte())
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtDailySales.DBTimeStampColumn) = value
            End Set
        End Property
        
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtDailySales.DBTimeStampColumn)
        End Function
        
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtDailySales.DBTimeStampColumn) = System.Convert.DBNull
        End Sub
        
        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtDailySales.StoreIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDailySales.StoreIDColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtDailySalesRowChangeEventArgs
        Inherits System.EventArgs
        
        Private eventRow As clsDrDailySales
        
        Private eventAction As System.Data.DataRowAction
        
        Public Sub New(ByVal row As clsDrDailySales, ByVal action As System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrDailySales
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
