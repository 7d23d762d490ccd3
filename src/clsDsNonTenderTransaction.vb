''' <summary>
''' The DataSet the clsDbNonTenderTransaction GetDataSet functions fill. Fill adds the
''' [NonTenderTransaction] table with the columns of its SELECT.
''' </summary>
Friend Class clsDsNonTenderTransaction
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "clsDsNonTenderTransaction"
    End Sub

End Class
