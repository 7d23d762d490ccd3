Partial Friend NotInheritable Class clsDbCashier

    Partial Friend Class clsDtCashier
        Inherits TypedTableBase(Of clsDrCashier)

        ''' <summary>
        ''' The table starts without columns; Fill adds them from the SELECT, and
        ''' NewRowFromBuilder makes each filled row a clsDrCashier.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Cashier"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrCashier(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrCashier)
        End Function

    End Class

    Partial Friend Class clsDrCashier
        Inherits DataRow

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single Cashier table, so Fill(ds, "Cashier") loads typed rows into it.
''' </summary>
Friend Class clsDsCashier
    Inherits DataSet

    Private dtCashier As clsDbCashier.clsDtCashier

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "Cashier"
        Me.dtCashier = New clsDbCashier.clsDtCashier()
        MyBase.Tables.Add(Me.dtCashier)
    End Sub

End Class
