''' <summary>
''' Holds the single TransactionHold table, so that Fill(ds, "TransactionHold")
''' loads its rows as clsDrTransactionHold.
''' </summary>
Friend Class clsDsTransactionHold
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "TransactionHold"
        MyBase.Tables.Add(New clsDbTransactionHold.clsDtTransactionHold())
    End Sub

End Class
