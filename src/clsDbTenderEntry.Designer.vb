Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbTenderEntry

    Partial Friend Class clsDrTenderEntry
        Inherits Global.System.Data.DataRow

        Private m_dtTenderEntry As clsDtTenderEntry

        Public Property AmountForeign() As Decimal
            Get
                Return CType(Me(Me.m_dtTenderEntry.AmountForeignColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtTenderEntry.AmountForeignColumn) = value
            End Set
        End Property

        Public Property BankNumber() As String
            Get
                Return CType(Me(Me.m_dtTenderEntry.BankNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtTenderEntry.BankNumberColumn) = value
            End Set
        End Property

        Public Property SerialNumber() As String
            Get
                Return CType(Me(Me.m_dtTenderEntry.SerialNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtTenderEntry.SerialNumberColumn) = value
            End Set
        End Property

        Public Property State() As String
            Get
                Return CType(Me(Me.m_dtTenderEntry.StateColumn),String)
            End Get
            Set
                Me(Me.m_dtTenderEntry.StateColumn) = value
            End Set
        End Property

        Public Property License() As String
            Get
                Return CType(Me(Me.m_dtTenderEntry.LicenseColumn),String)
            End Get
            Set
                Me(Me.m_dtTenderEntry.LicenseColumn) = value
            End Set
        End Property

        Public Property BirthDate() As Date
            Get
                Try 
                    Return CType(Me(Me.m_dtTenderEntry.BirthDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'BirthDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtTenderEntry.BirthDateColumn) = value
            End Set
        End Property

        Public Function IsBirthDateNull() As Boolean
            Return Me.IsNull(Me.m_dtTenderEntry.BirthDateColumn)
        End Function

        Public Sub SetBirthDateNull()
            Me(Me.m_dtTenderEntry.BirthDateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property TransitNumber() As String
            Get
                Return CType(Me(Me.m_dtTenderEntry.TransitNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtTenderEntry.TransitNumberColumn) = value
            End Set
        End Property

        Public Property VisaNetAuthorizationID() As Integer
            Get
                Return CType(Me(Me.m_dtTenderEntry.VisaNetAuthorizationIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtTenderEntry.VisaNetAuthorizationIDColumn) = value
            End Set
        End Property

        Public Property DebitSurcharge() As Decimal
            Get
                Return CType(Me(Me.m_dtTenderEntry.DebitSurchargeColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtTenderEntry.DebitSurchargeColumn) = value
            End Set
        End Property

        Public Property CashBackSurcharge() As Decimal
            Get
                Return CType(Me(Me.m_dtTenderEntry.CashBackSurchargeColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtTenderEntry.CashBackSurchargeColumn) = value
            End Set
        End Property

        Public Property IsCreateNew() As Boolean
            Get
                Return CType(Me(Me.m_dtTenderEntry.IsCreateNewColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtTenderEntry.IsCreateNewColumn) = value
            End Set
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtTenderEntryRowChangeEventArgs
        Inherits Global.System.EventArgs

        Private eventRow As clsDrTenderEntry

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrTenderEntry, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrTenderEntry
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
