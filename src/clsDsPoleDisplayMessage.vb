''' <summary>
''' The DataSet the clsDbPoleDisplayMessage GetDataSet functions fill. Fill adds the
''' [PoleDisplayMessage] table with the columns of its SELECT.
''' </summary>
Friend Class clsDsPoleDisplayMessage
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "clsDsPoleDisplayMessage"
    End Sub

End Class
