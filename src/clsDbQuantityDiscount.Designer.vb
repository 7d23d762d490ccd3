Option Strict Off
Option Explicit On

Imports System
Imports System.Data

Partial Friend NotInheritable Class clsDbQuantityDiscount
    Partial Friend Class clsDrQuantityDiscount
        Inherits DataRow

        Private m_dtQuantityDiscount As clsDbQuantityDiscount.clsDtQuantityDiscount

#Region "Properties"

        Public Property Type() As Integer
            Get
                Return Me(Me.m_dtQuantityDiscount.TypeColumn)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtQuantityDiscount.TypeColumn) = Value
            End Set
        End Property

        Public Property PercentOffPrice1() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice1Column)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice1Column) = Value
            End Set
        End Property

        Public Property PercentOffPrice1A() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice1AColumn)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice1AColumn) = Value
            End Set
        End Property

        Public Property PercentOffPrice1B() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice1BColumn)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice1BColumn) = Value
            End Set
        End Property

        Public Property PercentOffPrice1C() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice1CColumn)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice1CColumn) = Value
            End Set
        End Property

        Public Property PercentOffPrice2() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice2Column)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice2Column) = Value
            End Set
        End Property

        Public Property PercentOffPrice2A() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice2AColumn)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice2AColumn) = Value
            End Set
        End Property

        Public Property PercentOffPrice2B() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice2BColumn)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice2BColumn) = Value
            End Set
        End Property

        Public Property PercentOffPrice2C() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice2CColumn)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice2CColumn) = Value
            End Set
        End Property

        Public Property PercentOffPrice3() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice3Column)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice3Column) = Value
            End Set
        End Property

        Public Property PercentOffPrice3A() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice3AColumn)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice3AColumn) = Value
            End Set
        End Property

        Public Property PercentOffPrice3B() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice3BColumn)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice3BColumn) = Value
            End Set
        End Property

        Public Property PercentOffPrice3C() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice3CColumn)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice3CColumn) = Value
            End Set
        End Property

        Public Property PercentOffPrice4() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice4Column)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice4Column) = Value
            End Set
        End Property

        Public Property PercentOffPrice4A() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice4AColumn)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice4AColumn) = Value
            End Set
        End Property

        Public Property PercentOffPrice4B() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice4BColumn)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice4BColumn) = Value
            End Set
        End Property

        Public Property PercentOffPrice4C() As Double
            Get
                Return Me(Me.m_dtQuantityDiscount.PercentOffPrice4CColumn)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtQuantityDiscount.PercentOffPrice4CColumn) = Value
            End Set
        End Property

#End Region

    End Class
  
    Friend Class clsDtQuantityDiscountRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrQuantityDiscount

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrQuantityDiscount, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrQuantityDiscount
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
  
