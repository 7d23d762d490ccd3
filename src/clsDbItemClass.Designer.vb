Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbItemClass
    
    Partial Friend Class clsDrItemClass
        Inherits Global.System.Data.DataRow
        
        Private m_dtItemClass As clsDtItemClass
        
        Public Property SubDescription3() As String
            Get
                Return CType(Me(Me.m_dtItemClass.SubDescription3Column),String)
            End Get
            Set
                Me(Me.m_dtItemClass.SubDescription3Column) = value
            End Set
        End Property
        
        Public Property TaxID() As Integer
            Get
                Return CType(Me(Me.m_dtItemClass.TaxIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtItemClass.TaxIDColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtItemClassRowChangeEventArgs
        Inherits Global.System.EventArgs
        
        Private eventRow As clsDrItemClass
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As clsDrItemClass, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrItemClass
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
