''' <summary>
''' The DataSet the clsDbNORLELIA_BudgetPeriod GetDataSet functions fill. Fill adds the
''' [NORLELIA_BudgetPeriod] table with the columns of its SELECT.
''' </summary>
Friend Class clsDsNORLELIA_BudgetPeriod
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "clsDsNORLELIA_BudgetPeriod"
    End Sub

End Class
