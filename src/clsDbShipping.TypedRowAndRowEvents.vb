' A typed row and its change-event arguments for the Shipping table. The row reads and writes its
' fields through column objects taken from m_dtShipping. The event arguments carry a row together
' with the DataRowAction that affected it.
Option Strict Off
Option Explicit On

Imports System

Partial Friend NotInheritable Class clsDbShipping
    
    Partial Friend Class clsDrShipping
        Inherits DataRow
        
        ''' <summary>
        ''' Every accessor below indexes the row by a column object taken from this field, so it
        ''' must refer to the row's table before any property is used.
        ''' </summary>
        Private m_dtShipping As clsDtShipping
        
        Public Sub SetDateProcessedNull()
            ' Writing Convert.DBNull stores a database null in the column, which is different from
            ' writing Nothing or an empty string.
            Me(Me.m_dtShipping.DateProcessedColumn) = System.Convert.DBNull
        End Sub
        
        Public Property PhoneNumber() As String
            Get
                ' The stored Object is converted to String on read, and Option Strict Off lets the
                ' setter assign any value, leaving type checks to the column.
                Return CType(Me(Me.m_dtShipping.PhoneNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.PhoneNumberColumn) = value
            End Set
        End Property
        
        Public Property FaxNumber() As String
            Get
                Return CType(Me(Me.m_dtShipping.FaxNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.FaxNumberColumn) = value
            End Set
        End Property
    End Class
    
    Friend Class clsDtShippingRowChangeEventArgs
        Inherits EventArgs
        
        ''' <summary>
        ''' Both fields are set only in the constructor and exposed read-only, so the arguments
        ''' cannot change after they are raised.
        ''' </summary>
        Private eventRow As clsDrShipping
        
        Private eventAction As DataRowAction
        
        Public Sub New(ByVal row As clsDrShipping, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrShipping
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
